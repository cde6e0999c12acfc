Imports BRIGHT_Framework
Imports BRIGHT_Framework.BS_Tools
Imports BRIGHT_Framework.NDevice
Imports BRIGHT_Framework.NDevice.NConnection
Imports BRIGHT_Framework.NStartup
Imports BRIGHT_Framework_Lib.NLog
Imports ValteVio
Imports PeltaTix.NCommunication
Imports PeltaTix.NCommunication.NService
Imports System.IO
Imports System.Threading
Imports ObriRio.NApplication
Imports System.Collections.Generic
Imports BRIGHT_Framework_Lib.NIni

Namespace NWindows
Public Class Exchange
    Inherits General

    ''' <summary>
    ''' Connection taken from Memory.pClient in mStepConnect; mStepFinalize checks it for Nothing
    ''' because finalize can run when connecting never happened.
    ''' </summary>
    Private _client As Client
    ''' <summary>
    ''' Four-character set number of the uploaded set, assigned only when that set contains an
    ''' Imp_Command file; while it is Nothing, waiting ends at once and downloads are not filtered
    ''' by set.
    ''' </summary>
    Private _setName As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub hOnLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mInitTranslation()
    End Sub

#Region "Controle"

    ''' <summary>
    ''' The order matters: connect fills _client and upload fills _setName before the wait and
    ''' download steps use them.
    ''' </summary>
    Protected Overrides Sub mRoutine()
        mFocus()

        MyBase.mExecute(wStaInitialize, AddressOf mStepInitialize, False) 'mStepInitialize kan niet False returnen
        mExecute(wStaConnect, AddressOf mStepConnect, False)

        mExecute(wStaBackup, AddressOf mStepBackup, True)
        mExecute(wStaUpload, AddressOf mStepUpload, True)
        mExecute(wStaWait, AddressOf mStepWait, True)
        mExecute(wStaDownload, AddressOf mStepDownload, True)

        mExecute(wStaFinalize, AddressOf mStepFinalize, False)

        pRunning = False
        mFocus()
    End Sub

    'niet Me.ReadingTranslation :)
    Private Sub mInitTranslation()
        wStaInitialize.pTitle = Language.BRIGHT_NET_INITIALIZING + ".."
        wStaConnect.pTitle = Language.BRIGHT_NET_CONNECTINGTOSERVER + ".."
        wStaBackup.pTitle = Language.BRIGHT_NET_BACKUPFILES + ".."
        wStaUpload.pTitle = Language.BRIGHT_NET_UPLOADINGFILES + ".."
        wStaWait.pTitle = Language.BRIGHT_NET_WAITINGFORFILES + ".."
        wStaDownload.pTitle = Language.BRIGHT_NET_DOWNLOADINGFILES + ".."
        wStaFinalize.pTitle = Language.BRIGHT_NET_FINALIZING + ".."
    End Sub

#Region "Wizard"

    Private Sub mStepConnect()
        ' Dial-up is switched on before the client is fetched, and the connection is checked again
        ' after pTests.mGetAll; if it is still down, the step throws.
        Manager.mTurnDailup(Manager.EState.ON)

        _client = Memory.pClient

        If Not _client.pIsConnected Then
            pTests.mGetAll()
        End If

        If Not _client.pIsConnected Then
            Throw New Exception("Failed to connect to the server")
        End If
    End Sub

    Private Sub mStepBackup()
        Dim backupDir = New DirectoryInfo(Settings.pDirectoryBackup)

        If Not backupDir.Exists Then
            backupDir.Create()
        End If

        ' Backup folders are named timestamp plus "-" plus a counter; if "-0" already exists for
        ' this second, the counter rises until a name is free, e.g. "-1".
        Dim timeStamp = DateTime.Now.ToString("yyyyMMdd-HHmmss")
        Dim i = 0
        ' Replace collapses the doubled backslash that appears when pDirectoryBackup already ends
        ' with one.
        Dim newDir = New DirectoryInfo((Settings.pDirectoryBackup + "\" + timeStamp + "-" & i).Replace("\\", "\"))

        Do While newDir.Exists
            i = i + 1
            newDir = New DirectoryInfo((Settings.pDirectoryBackup + "\" + timeStamp + "-" & i).Replace("\\", "\"))
        Loop

        newDir.Create()

        Dim fromServerDir = New DirectoryInfo(Settings.pDirectoryToServer)

        If Not fromServerDir.Exists Then
            fromServerDir.Create()
        End If

        Dim datFile As FileInfo

        For Each datFile In fromServerDir.GetFiles("*.dat")
            ' CopyTo does not overwrite, but the target folder was just created, so no name
            ' clashes.
            datFile.CopyTo(newDir.FullName + "/" + datFile.Name)
        Next

        For Each dir As DirectoryInfo In backupDir.GetDirectories()
            ' The date is parsed by position: year 0-3, month 4-5, day 6-7, then skip the dash at
            ' 8, hour 9-10, minute 11-12, second 13-14. A folder not named this way makes
            ' Substring or CInt throw and stops the step.
            Dim dirDate = New Date(CInt(dir.Name.Substring(0, 4)), CInt(dir.Name.Substring(4, 2)), CInt(dir.Name.Substring(6, 2)), CInt(dir.Name.Substring(9, 2)), CInt(dir.Name.Substring(11, 2)), CInt(dir.Name.Substring(13, 2)))

            ' With pCommunicationBackupInDays at 7, every folder stamped more than 7 days before
            ' now is deleted with its contents.
            If dirDate < DateTime.Now.AddDays(Settings.pCommunicationBackupInDays * -1) Then
                dir.Delete(True)
            End If
        Next
    End Sub

    Private Sub mStepUpload()
        'vind de laatste imp_CommOk(SetName).dat
        'vind alle bestanden in de setName
        'upload alle bestanden

        Dim toServerDir = New DirectoryInfo(Settings.pDirectoryToServer)

        ' Picks the Imp_CommOk*.dat with the most recent LastWriteTime as the set to send.
        Dim lastCommOk = (From file As FileInfo In toServerDir.GetFiles("Imp_CommOk*.dat") Order By file.LastWriteTime Descending Select file).FirstOrDefault

        If lastCommOk Is Nothing Then
            Throw New Exception("Missing ImpCommOk*.dat")
        End If

        ' "Imp_CommOk" is 10 characters, so the set name is the next four; Imp_CommOk0012.dat
        ' gives "0012". A shorter name throws.
        Dim setName = lastCommOk.Name.Substring(10, 4)

        ' This list also holds the Imp_CommOk file itself, so the loop below skips it.
        Dim setFile() As FileInfo = toServerDir.GetFiles("*" + setName + ".dat")

        For Each fileSet As FileInfo In setFile
            Dim i As Integer = Array.IndexOf(setFile, fileSet) + 1

            If fileSet.Name.Contains("Imp_Command") Then
                _setName = setName
            End If

            ' The Imp_CommOk file is held back and sent after the loop, so it reaches the server
            ' only after every other file of its set.
            If fileSet.Name = lastCommOk.Name Then
                Continue For
            End If

            Dim aFileContent = mLoadFileContent(fileSet.FullName)

            If Not _client.mFileToServer(fileSet.Name, aFileContent) Then
                Throw New Exception("Failed uploading '" + fileSet.FullName + "'.")
            End If
        Next

        If Not _client.mFileToServer(lastCommOk.Name, mLoadFileContent(lastCommOk.FullName)) Then
            Throw New Exception("Failed uploading '" + lastCommOk.FullName + "'.")
        End If
    End Sub

    Private Sub mStepWait()
        ' Polls once a second until the server reports the answer marker or
        ' pCommunicationTimeoutInSeconds has passed.
        Dim timeout = DateTime.Now.AddSeconds(Settings.pCommunicationTimeoutInSeconds)
        Dim i As Integer = 0
        ' With no set name the loop never runs, and valid already being True lets the step pass.
        Dim valid = _setName Is Nothing

        While Not (_setName Is Nothing OrElse DateTime.Now >= timeout)
            Dim fileInfo = _client.mFileInfo(EFileDirection.TOCLIENT, "Exp_CommOk" + _setName + ".dat")

            If Not fileInfo Is Nothing AndAlso fileInfo.pFileExists Then
                valid = True
                Exit While
            Else
                i = i + 1
            End If

            Thread.Sleep(1000)
        End While

        If Not valid Then
            Throw New Exception("Waiting timeout")
        End If
    End Sub

    Private Sub mStepDownload()
        ' Downloads happen only when Exp_DeviceOk.dat exists locally; the path is joined with no
        ' separator, so pDirectoryToClient must end with one.
        If Not BS_System.FileSystem.mFileExists(Settings.pDirectoryToClient + "Exp_DeviceOk.dat") Then
            Return
        End If

        Dim fileList = _client.mFileList(EFileDirection.TOCLIENT)

        If fileList Is Nothing Then
            Throw New Exception("File list not found.")
        End If

        Dim toClientDir = New DirectoryInfo(Settings.pDirectoryToClient)

        If Not toClientDir.Exists Then
            toClientDir.Create()
        End If

        ' Keeps only names ending in .dat, in any letter case.
        Dim clientFiles As String() = (From file As String In fileList.pFileNames Where file.ToLower.EndsWith(".dat") Select file).ToArray()
        ' Marker and control files are matched in lower case and never saved.
        Dim skipFiles As IList(Of String) = New List(Of String)

        skipFiles.Add("Exp_CommOk.dat".ToLower)
        skipFiles.Add("Exp_DeviceOk.dat".ToLower)
        skipFiles.Add("Exp_NoData.dat".ToLower)
        skipFiles.Add("Exp_BedrijfWerknrs.dat".ToLower)
        skipFiles.Add("Exp_GroepWerknrs.dat".ToLower)
        skipFiles.Add("Exp_PcOk.dat".ToLower)

        If Not _setName Is Nothing Then
            skipFiles.Add(("Exp_CommOk" + _setName + ".dat").ToLower)
            skipFiles.Add(("Exp_CommandOk" + _setName + ".dat").ToLower)
        End If

        For Each fileName As String In clientFiles
            Dim i As Integer = Array.IndexOf(clientFiles, fileName) + 1

            If skipFiles.Contains(fileName.ToLower) Then 'Overslaan.
                Continue For
            End If

            ' Names carrying a directory part are dropped, so each file is written straight into
            ' pDirectoryToClient.
            If fileName.IndexOfAny(Path.GetInvalidPathChars()) >= 0 OrElse Path.GetFileName(fileName) <> fileName Then 'Geen kale bestandsnaam.
                Continue For
            End If

            If Not _setName Is Nothing AndAlso Not fileName.Contains(_setName) Then 'Verkeerd Setnummer.
                Continue For
            End If

            Dim toPath = Settings.pDirectoryToClient + "\" + fileName
            ' Val reads the four characters before ".dat": Exp_Art0012.dat gives 12, so it is
            ' saved as Exp_Art.dat; non-numeric characters give 0 and the name is kept.
            Dim stripPath = Val(fileName.Substring(fileName.ToLower.LastIndexOf(".dat") - 4, 4))

            If stripPath <> 0 AndAlso Not _setName Is Nothing Then
                ' Replace removes every occurrence of the set name, not just the suffix.
                toPath = Settings.pDirectoryToClient + "\" + fileName.Replace(_setName, "") 'Verwijder setnummer uit de naam van hoofdbestanden.
            End If

            Dim aFileContent = _client.mFileToClient(fileName)

            ' A failed download aborts the step; files saved earlier in the loop stay on disk.
            If aFileContent Is Nothing Then
                Throw New Exception("Failed downloading '" + fileName + "'.")
            Else
                mSaveFileContent(toPath, aFileContent)
            End If
        Next
    End Sub

    Protected Overrides Sub mStepFinalize()
        ' Disconnects only a live connection; if mDisconnect returns False, the step throws before
        ' the base finalize runs.
        If _client IsNot Nothing AndAlso _client.pIsConnected AndAlso Not _client.mDisconnect Then
            Throw New Exception(Language.COMMUNICATION_FAILED_DISCONNECTING)
        End If

        MyBase.mStepFinalize()
    End Sub

#End Region

#Region "Utils"

    ''' <summary>
    ''' Sizes the array to the file length and fills it with a single Read; an empty file gives a
    ''' zero-length array because the upper bound is -1.
    ''' </summary>
    Private Function mLoadFileContent(ByVal iPath As String) As Byte()
        Dim fbc() As Byte = Nothing
        Dim fs As New FileStream(iPath, FileMode.Open)

        fbc = New Byte(CInt(fs.Length - 1)) {}
        fs.Read(fbc, 0, fbc.Length)
        fs.Close()

        Return fbc
    End Function

    Private Sub mSaveFileContent(ByVal iFilePath As String, ByVal iFileContent As Byte())
        ' FileMode.Create replaces any existing file, so a download overwrites the earlier local
        ' copy.
        Dim fs As New FileStream(iFilePath, FileMode.Create)

        fs.Write(iFileContent, 0, iFileContent.Length)
        fs.Flush()
        fs.Close()
    End Sub

#End Region

#End Region
End Class
End Namespace
