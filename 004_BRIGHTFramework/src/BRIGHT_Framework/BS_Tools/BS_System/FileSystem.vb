' Static helpers around System.IO that check whether files and directories exist, create a
' directory, move a file over an existing destination and read a directory's creation time, and
' most of them turn failures into False or a default value instead of exceptions. Each method
' works alone, and none shares state with another.
Namespace BRIGHT_Framework.BS_Tools.BS_System
''' <summary>
''' Verzameling van filesystem hulpmiddelen.
''' </summary>
Public Class FileSystem

    ''' <summary>
    ''' Returns True when the directory already exists or Create succeeds, and False only when
    ''' Create throws; the DirectoryInfo is built outside the Try, so a path it rejects throws to
    ''' the caller.
    ''' </summary>
    Public Overloads Shared Function mCreateDirectoryIfNotExists(ByVal iPath As String) As Boolean
        Dim mResult As Boolean = False

        Dim mDir As New System.IO.DirectoryInfo(iPath)
        If Not mDir.Exists Then
            Try
                mDir.Create()
                mResult = True
            Catch ex As Exception
                mResult = False
            End Try
        Else
            mResult = True
        End If

        Return mResult
    End Function


    Public Overloads Shared Function mFileExists(ByVal iFilePath As String) As Boolean
        Dim mResult As Boolean = False

        ' An exception from building the FileInfo, such as one for a malformed path, gives False,
        ' the same result as a missing file.
        Try
            Dim mFile As New System.IO.FileInfo(iFilePath)
            mResult = mFile.Exists
        Catch ex As Exception
            mResult = False
        End Try

        Return mResult
    End Function

    Public Overloads Shared Function mDirectoryExists(ByVal iDirectoryPath As String) As Boolean
        Dim mResult As Boolean = False

        Try
            Dim mDir As New System.IO.DirectoryInfo(iDirectoryPath)
            mResult = mDir.Exists
        Catch ex As Exception
            mResult = False
        End Try

        Return mResult
    End Function

    ''' <summary>
    ''' An existing destination is first renamed to a GUID name with the same extension in its
    ''' folder, then the source is moved in and the renamed copy is deleted. If the move throws,
    ''' Finally renames the copy back to iDestination and the exception still reaches the caller, so
    ''' this method never returns False.
    ''' </summary>
    Public Overloads Shared Function mFileMove(ByVal iSource As String, ByVal iDestination As String) As Boolean
        Dim mResult As Boolean = False

        Dim mDestinationFile As New IO.FileInfo(iDestination) 'NET
        Dim mTempDestinationPath As String = Nothing
        Try
            'lijkt een DotNet-bugje; als het bestand nog geopend is kan de http-lib het niet artbeiden.
            'voorlopig kunnen we toch geen collision detection, dus kunnen we het bestand gewoon verwijderen en vervangen

            If mDestinationFile.Exists Then

                mTempDestinationPath = mDestinationFile.Directory.FullName & "\" & Guid.NewGuid.ToString & mDestinationFile.Extension

                'verplaats te overschrijven bestand tijdenlijk
                mDestinationFile.MoveTo(mTempDestinationPath)
            End If

            System.IO.File.Move(iSource, iDestination)
            If Not mTempDestinationPath Is Nothing Then
                'verwijderr tijdelijk bestand
                System.IO.File.Delete(mTempDestinationPath)
            End If

            mResult = True
        Finally
            'restore tijdelijk bestand
            If Not mTempDestinationPath Is Nothing AndAlso System.IO.File.Exists(mTempDestinationPath) Then
                System.IO.File.Move(mTempDestinationPath, iDestination)
            End If
        End Try

        Return mResult
    End Function

    Public Overloads Shared Function mGetDiskSerial(ByVal iPath As String) As String
        Dim mResult As String = Nothing
        Return mResult
    End Function

    Public Overloads Shared Function mDirectoryCreatDate(ByVal iDirectoryPath As String) As DateTime?
        Dim mResult As DateTime? = Nothing

        ' Nothing assigned to a DateTime is its default, MinValue, so a failing lookup returns
        ' MinValue and the nullable result is never Nothing.
        Dim mDir As DateTime = Nothing
        Try
            Dim mDirInfo As New System.IO.DirectoryInfo(iDirectoryPath)
            mDir = mDirInfo.CreationTime    'NET
        Catch ex As Exception
            mDir = Nothing
        End Try

        mResult = mDir

        Return mResult
    End Function
End Class
End Namespace
