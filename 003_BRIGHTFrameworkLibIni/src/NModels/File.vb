' Keeps an INI file in memory as sections keyed by name, each a dictionary of key/value pairs,
' filled by mLoad when the object is built. Parsed lines go through mSet with saving turned off,
' while the public mSet and mGet's default path save at once. mSave rewrites the whole file from
' the dictionaries, so blank lines, lines without "=" and lines outside a named section are not
' kept. Section and key lookups use the dictionary's default case-sensitive string comparison.
Imports System.IO

Namespace NModels
Public Class File
    Inherits Dictionary(Of String, Section)

#Region " Properties "

    ''' <summary>
    ''' Backing file; its FullName is the path that mLoad reads and mSave writes.
    ''' </summary>
    Private _file As FileInfo

#End Region

#Region " Construction "

    Public Sub New(ByVal iFileName As String)
        _file = New FileInfo(iFileName)
        ' A missing file leaves the dictionary empty, and the first saving mSet then creates the
        ' file.
        mLoad()
    End Sub

#End Region

#Region " Public Methods "

    Public Function mGet(ByVal iSection As String, ByVal iKey As String, ByVal iDefaultValue As String) As String
        Dim lValue As String = Nothing

        If ContainsKey(iSection) Then
            Dim lSection As Section = Me(iSection)

            Dim lPair As Pair

            'Check existence of keys
            lPair = lSection.mGet(iKey)
            If Not lPair Is Nothing Then
                lValue = lPair.pValue
            End If
        End If

        'Set default value if not exists
        If lValue Is Nothing AndAlso iDefaultValue IsNot Nothing Then
            ' Stores the default and saves, so a later mGet finds it. A default of Nothing skips
            ' this step and the method returns Nothing.
            mSet(iSection, iKey, iDefaultValue)
            lValue = iDefaultValue
        End If

        Return lValue
    End Function
    Public Function mSet(ByVal iSection As String, ByVal iKey As String, ByVal iValue As String, Optional ByVal iSave As Boolean = True) As Boolean
        Dim lReturn As Boolean = False

        Dim lSection As Section = Nothing

        'Search if exists
        If ContainsKey(iSection) Then
            'True
            lSection = Me(iSection)
        Else
            'False, create new section
            lSection = New Section
            lSection.pName = iSection
            Me.Add(iSection, lSection)
        End If

        lSection.mSet(iKey, iValue)

        ' A Nothing value removes the key. If that leaves the section empty, or the section was
        ' only just created, the section is dropped so no empty header is saved.
        If lSection.Count = 0 Then
            Remove(iSection)
        End If

        If iSave Then mSave()

        Return lReturn
    End Function

#End Region

#Region " Private Methods "

    Private Sub mLoad()
        'If not exists return
        If Not _file.Exists Then Exit Sub

        Clear()

        Using lReader As New StreamReader(_file.FullName)
            Dim lSectionName As String = Nothing

            While lReader.Peek > -1
                Dim lLine As String = lReader.ReadLine()
                lLine = lLine.Replace(ChrW(13), "")
                lLine = lLine.Replace(ChrW(10), "")

                If String.IsNullOrEmpty(lLine) Then
                    Continue While
                End If

                If lLine.StartsWith("[") Then
                    ' Takes the text between "[" and the last "]". For example, "[Main] x" gives
                    ' "Main". Without a "]" the rest of the line is taken.
                    Dim lEnd As Integer = lLine.LastIndexOf("]")
                    If lEnd < 0 Then lEnd = lLine.Length
                    lSectionName = lLine.Substring(1, lEnd - 1)
                ElseIf String.IsNullOrEmpty(lSectionName) Then
                    ' Lines before any header, or under an empty header such as "[]", are ignored.
                    Continue While
                Else
                    If Not lLine.Contains("=") Then
                        Continue While
                    End If
                    ' Splits at the first "=" with no trimming, so "a = b=c" gives key "a " and
                    ' value " b=c".
                    Dim lKey As String = lLine.Substring(0, lLine.IndexOf("="))
                    Dim lValue As String = lLine.Substring(lLine.IndexOf("=") + 1,
                            lLine.Length - (lLine.IndexOf("=") + 1))
                    ' Saving is off while loading. A repeated key keeps its last value, and
                    ' repeated headers merge into one section.
                    mSet(lSectionName, lKey, lValue, False)

                End If
            End While
        End Using
    End Sub
    Private Sub mSave()
        ' Overwrites the file, writing sections and pairs in the dictionaries' enumeration order.
        Using lWriter As New StreamWriter(_file.FullName)
            For Each lSection As Section In Me.Values
                lWriter.WriteLine("[" + lSection.pName + "]")

                For Each lPair As Pair In lSection.Values
                    lWriter.WriteLine(lPair.pKey + "=" + lPair.pValue)
                Next
                ' Blank separator line, which mLoad skips when it reads the file back.
                lWriter.WriteLine()
            Next

            lWriter.Flush()

        End Using
    End Sub

#End Region
End Class
End Namespace
