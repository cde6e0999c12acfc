Imports System.IO
Imports BRIGHT_Framework_Lib_Ini
Imports Xunit

Public Class IniTests

    ''' <summary>
    ''' Writes iText to a new temp file and returns its path for the Ini calls; each test deletes
    ''' that file as its last step.
    ''' </summary>
    Private Shared Function mNewFile(ByVal iText As String) As String
        Dim lPath As String = Path.GetTempFileName()
        File.WriteAllText(lPath, iText)
        Return lPath
    End Function

    <Fact>
    Public Sub mGet_ReadsKeyOfSection()
        ' Three sections share the key Server, so each lookup must stay inside the section it
        ' names; "Server=host=1" splits at the first "=" only, so its value is "host=1".
        Dim lPath As String = mNewFile("top=0" & vbCrLf & "[Main]" & vbCrLf & "Server=host=1" & vbCrLf & "[Other]" & vbCrLf & "Server=2" & vbCrLf & "[Open" & vbCrLf & "Server=3" & vbCrLf)

        Assert.Equal("host=1", Ini.mGet(lPath, "Main", "Server"))
        ' A key missing from its section, with no default given, reads as Nothing.
        Assert.Null(Ini.mGet(lPath, "Main", "Port"))
        ' A header without "]" takes the rest of its line as the name.
        Assert.Equal("3", Ini.mGet(lPath, "Open", "Server"))
        File.Delete(lPath)
    End Sub

    <Fact>
    Public Sub mSet_WritesKey()
        Dim lPath As String = mNewFile("[Main]" & vbCrLf & "Server=a" & vbCrLf)

        Ini.mSet(lPath, "Main", "Server", "b")
        Ini.mSet(lPath, "New", "Port", "80")

        ' "Server" is changed where it stands; "[New]" goes at the end. In the expected lines each
        ' section is followed by an empty line.
        Assert.Equal({"[Main]", "Server=b", "", "[New]", "Port=80", ""}, File.ReadAllLines(lPath))
        File.Delete(lPath)
    End Sub

    <Fact>
    Public Sub mGet_DefaultIsWrittenOnlyWhenKeyMissing()
        Dim lPath As String = mNewFile("[Main]" & vbCrLf & "Server=a" & vbCrLf)

        Assert.Equal("a", Ini.mGet(lPath, "Main", "Server", "x"))
        ' The existing value wins over the default "x", and the file is left exactly as it was.
        Assert.Equal({"[Main]", "Server=a"}, File.ReadAllLines(lPath))

        Assert.Equal("80", Ini.mGet(lPath, "Main", "Port", "80"))
        ' With the key missing, the default is both returned and written into the section, so a
        ' second read no longer needs it.
        Assert.Equal({"[Main]", "Server=a", "Port=80", ""}, File.ReadAllLines(lPath))
        File.Delete(lPath)
    End Sub

    <Fact>
    Public Sub mSet_Nothing_RemovesKeyAndEmptiedSection()
        Dim lPath As String = mNewFile("[A]" & vbCrLf & "k=1" & vbCrLf & "[B]" & vbCrLf & "x=2" & vbCrLf & "y=3" & vbCrLf)

        Ini.mSet(lPath, "A", "k", Nothing)
        ' Setting Nothing removes the key; [A] then has no keys left, so its header goes as well.
        Assert.Equal({"[B]", "x=2", "y=3", ""}, File.ReadAllLines(lPath))

        Ini.mSet(lPath, "B", "x", Nothing)
        ' [B] still holds y=3 after x is removed, so its header stays.
        Assert.Equal({"[B]", "y=3", ""}, File.ReadAllLines(lPath))
        File.Delete(lPath)
    End Sub

End Class
