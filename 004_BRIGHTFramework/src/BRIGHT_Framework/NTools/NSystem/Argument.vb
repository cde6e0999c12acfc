' Parses command-line tokens of the form /key or /key:value into a lookup that ignores key case,
' and can rebuild them as a quoted argument string.
Namespace BRIGHT_Framework.NTools.NSystem
Public Class Argument
    Private _arguments() As String
    Private _dictionary As IDictionary(Of String, String)

    Public Sub New(ByVal iArguments() As String)
        _arguments = iArguments
        mInitArguments()
    End Sub

    ''' <summary>
    ''' Keys are stored in lower case, so lookups ignore the case of iKey; a Nothing key throws.
    ''' </summary>
    Public Function mHas(ByVal iKey As String) As Boolean
        Return _dictionary.ContainsKey(iKey.ToLower)
    End Function

    Public Function mGetValue(ByVal iKey As String) As String
        Dim lResult As String = Nothing
        If _dictionary.ContainsKey(iKey.ToLower) Then lResult = _dictionary(iKey.ToLower)
        Return lResult
    End Function

    ''' <summary>
    ''' Exclusions are lower-cased to match the stored keys. Each kept entry is wrapped in double
    ''' quotes and separated by spaces, so mode with "Fast" and debug with Nothing give "/mode:Fast"
    ''' "/debug", each in quotes.
    ''' </summary>
    Public Function mGetArguments(ByVal ParamArray iExclude() As String) As String
        Dim lResult As String = ""
        Dim lExcludeList As New List(Of String)
        If iExclude IsNot Nothing Then lExcludeList.AddRange((From X In iExclude Select X.ToLower).ToArray)
        For Each KEY In _dictionary
            If lExcludeList.Contains(KEY.Key) Then Continue For
            If lResult.Length > 0 Then lResult &= " "
            lResult &= Chr(34)
            lResult &= "/" & KEY.Key
            If KEY.Value IsNot Nothing Then lResult &= ":" & KEY.Value
            lResult &= Chr(34)
        Next
        Return lResult
    End Function

    ''' <summary>
    ''' Tokens not starting with "/" are dropped. The key is the text between "/" and the first
    ''' colon, lower-cased. The value is everything after that colon, keeping its case and any
    ''' further colons, or Nothing when there is no colon: "/Mode:C:\x" gives mode with "C:\x". A
    ''' repeated key makes Dictionary.Add throw.
    ''' </summary>
    Private Sub mInitArguments()
        _dictionary = New Dictionary(Of String, String)
        If _arguments IsNot Nothing Then
            For Each lLine As String In _arguments
                If Not lLine.StartsWith("/") Then Continue For
                Dim lcKey As String = lLine
                lcKey = If(lcKey.Contains(":"), lcKey.Substring(1, lcKey.IndexOf(":") - 1), lcKey.Substring(1))
                lcKey = lcKey?.ToLower
                Dim lcValue As String = Nothing
                If lLine.Contains(":") Then lcValue = lLine.Substring(lLine.IndexOf(":") + 1)
                _dictionary.Add(lcKey, lcValue)
            Next
        End If
    End Sub
End Class
End Namespace
