Imports System.IO
Imports CyleVo
Imports CyleVo.NEnums
Imports Xunit

Public Class LogTests

    Private Shared Function mDayFile(ByVal iFolder As String) As String
        ' Today's day file is named yyyyMMdd.xml in the given folder.
        Return Path.Combine(iFolder, String.Format("{0:yyyyMMdd}", Date.Now) & ".xml")
    End Function

    Private Shared ReadOnly Property pBesideAssembly As String
        Get
            ' With pFolder unset, the log lives in "Log" beside the assembly. CodeBase is a URI,
            ' so Uri.LocalPath turns it into a file path.
            Return Path.Combine(Path.GetDirectoryName(New Uri(GetType(Log).Assembly.CodeBase).LocalPath), "Log")
        End Get
    End Property

    <Fact>
    Public Sub mWrite_AddsItemToTodaysFileBesideAssembly_mReadReadsItBack()
        ' A GUID makes the message unique, so Find picks out this item among everything else
        ' already written to the shared day file.
        Dim lMessage As String = "write " & Guid.NewGuid().ToString()

        Log.mWrite(EState.WARNING, lMessage)

        Dim lFile As CyleVo.NModels.File = Log.mRead(mDayFile(pBesideAssembly))
        Assert.Equal(Date.Today, lFile.pDate)
        ' Find gives Nothing when the item is absent, and the next line then throws, which fails
        ' the test.
        Dim lItem = lFile.pItems.Find(Function(i) i.pMessage = lMessage)
        Assert.Equal(EState.WARNING, lItem.pState)
    End Sub

    <Fact>
    Public Sub mRead_UnreadableFile_GivesNothingAndLeavesIt()
        Dim lPath As String = Path.GetTempFileName()
        File.WriteAllText(lPath, "not xml")

        ' A file that is not XML reads as Nothing, and reading does not change it.
        Assert.Null(Log.mRead(lPath))
        Assert.Equal("not xml", File.ReadAllText(lPath))
        File.Delete(lPath)
    End Sub

    ''' <summary>Writes one item into a new folder set as pFolder; returns the folder.</summary>
    Private Shared Function mWriteInNewFolder(ByVal iPrepare As Action(Of String), ByVal iHistory As Integer) As String
        Dim lFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(lFolder)
        ' iPrepare seeds the folder before Log is pointed at it, so the write sees those files.
        iPrepare(lFolder)
        Log.pSettings.pFolder = lFolder
        ' pHistory is the number of days of day files kept.
        Log.pSettings.pHistory = iHistory
        Try
            Log.mWrite(EState.OK, "new item")
        Finally
            ' Restored in Finally because Log.pSettings is shared: other tests expect the default
            ' folder and a history of 30.
            Log.pSettings.pFolder = Nothing
            Log.pSettings.pHistory = 30
        End Try
        Return lFolder
    End Function

    <Fact>
    Public Sub mWrite_UnreadableDayFile_IsSetAsideAndANewOneStarted()
        Dim lFolder As String = mWriteInNewFolder(Sub(f) File.WriteAllText(mDayFile(f), "garbage"), 30)

        ' The unreadable day file is renamed to the yyyyMMdd-invalid-*.xml pattern rather than
        ' overwritten or deleted.
        Dim lAside As String() = Directory.GetFiles(lFolder, String.Format("{0:yyyyMMdd}", Date.Now) & "-invalid-*.xml")
        Assert.Equal("garbage", File.ReadAllText(Assert.Single(lAside)))
        ' The new day file holds only the item just written.
        Assert.Equal("new item", Assert.Single(Log.mRead(mDayFile(lFolder)).pItems).pMessage)
        Directory.Delete(lFolder, True)
    End Sub

    <Fact>
    Public Sub mWrite_RemovesDayFilesOlderThanHistory()
        ' With a history of 2, a file 3 days old is removed and a file 2 days old is kept, so the
        ' cutoff is "older than pHistory days".
        Dim lOld As String = String.Format("{0:yyyyMMdd}", Date.Today.AddDays(-3)) & ".xml"
        Dim lKept As String = String.Format("{0:yyyyMMdd}", Date.Today.AddDays(-2)) & ".xml"
        Dim lFolder As String = mWriteInNewFolder(Sub(f)
                                                      ' The files are empty because only their names
                                                      ' decide whether they are removed.
                                                      File.WriteAllText(Path.Combine(f, lOld), "")
                                                      File.WriteAllText(Path.Combine(f, lKept), "")
                                                  End Sub, 2)

        Assert.False(File.Exists(Path.Combine(lFolder, lOld)))
        Assert.True(File.Exists(Path.Combine(lFolder, lKept)))
        Directory.Delete(lFolder, True)
    End Sub

End Class
