Option Strict On
Option Explicit On
Option Infer Off
Imports CyleVo.NModels
Imports System.IO
Imports System.Xml.Serialization
Imports System.IO.FileSystemInfo

Namespace NControllers
Public Class File
    Private _cleanup As IList(Of String) = New List(Of String)

    Protected Friend Sub New()
    End Sub

    Protected Friend Function mGet(ByVal iDate As Date) As NModels.File
        Dim retInstance As NModels.File = Nothing
        Dim lName As String = String.Format("{0:yyyyMMdd}", iDate) & ".xml"
        Dim lPath As String = Log.pSettings.mGetFolder().FullName & "\" & lName

        ' True renames or deletes an unreadable day file, so the day starts a new file.
        If retInstance Is Nothing Then retInstance = Me.mGet(lPath, True)

        If retInstance Is Nothing Then
            retInstance = New NModels.File()
            retInstance.pDate = iDate
        End If

        Return retInstance
    End Function

    ''' <summary>
    ''' Returns Nothing when the file is missing or cannot be deserialized.
    ''' </summary>
    Protected Friend Function mGet(ByVal iFilePath As String, Optional ByVal iInvalidRenameOrRemove As Boolean = False) As NModels.File
        Dim retInstance As NModels.File = Nothing

        Try
            Call Me.mCleanup()

            If Not IO.File.Exists(iFilePath) Then Exit Try
            Using lFileStream As FileStream = New FileStream(iFilePath, FileMode.Open)
                Dim lSerializer As XmlSerializer = New XmlSerializer(GetType(NModels.File))
                retInstance = DirectCast(lSerializer.Deserialize(lFileStream), NModels.File)
            End Using
        Catch ex As Exception
            If Not iInvalidRenameOrRemove Then Exit Try

            Try
                ' Drops the 4-character ".xml" and adds a time, for example "-invalid-142530.xml".
                ' The name still starts with the 8-digit day, so cleanup removes it later.
                IO.File.Move(iFilePath, iFilePath.Substring(0, iFilePath.Length - 4) & "-invalid-" & String.Format("{0:HHmmss}", Date.Now) & ".xml")
            Catch exOld As Exception
                Try
                    ' Used when the rename fails, for example when that name already exists.
                    IO.File.Delete(iFilePath)
                Catch
                End Try
            End Try
        End Try

        Return retInstance
    End Function

    ''' <summary>
    ''' Overwrites the day file. If serialization fails, the file holds only the exception text, and
    ''' the next mGet(Date) renames or deletes it.
    ''' </summary>
    Protected Friend Sub mSave(ByVal iFile As NModels.File)
        Dim lName As String = String.Format("{0:yyyyMMdd}", iFile.pDate) & ".xml"
        Dim lPath As String = Log.pSettings.mGetFolder().FullName & "\" & lName

        Try
            Using lStream As StreamWriter = New StreamWriter(lPath)
                Dim lSerializer As XmlSerializer = New XmlSerializer(iFile.GetType())
                lSerializer.Serialize(lStream, iFile)
                lStream.Flush()
            End Using
        Catch ex As Exception
            Using lStream As StreamWriter = New StreamWriter(lPath)
                lStream.WriteLine(ex.ToString())
                lStream.Flush()
            End Using
        End Try
    End Sub

    Private Sub mCleanup()
        Try
            Dim lFolder As DirectoryInfo = Log.pSettings.mGetFolder()

            ' Runs once per folder for each controller instance. Log shares one instance, so
            ' pHistory changes made after the first read have no effect.
            If _cleanup.Contains(lFolder.FullName) Then Exit Try
            _cleanup.Add(lFolder.FullName)

            ' With pHistory 30 the cutoff is midnight 30 days ago. Files dated that day or later
            ' are kept, so 31 day files remain.
            Dim lExpired As Date = Date.Now.AddDays(-Log.pSettings.pHistory).Date

            For Each lFile As FileInfo In lFolder.GetFiles("*.xml")
                ' Only names starting with 8 digits are parsed as a day.
                If lFile.Name.Length < 8 Then Continue For
                If Not IsNumeric(lFile.Name.Substring(0, 8)) Then Continue For
                Dim lFileDate As Date = Date.ParseExact(lFile.Name.Substring(0, 8), "yyyyMMdd", Nothing)
                If lFileDate >= lExpired Then Continue For
                ' One failure ends the whole loop, because the only Try surrounds it.
                lFile.Delete()
            Next
        Catch
        End Try
    End Sub
End Class
End Namespace
