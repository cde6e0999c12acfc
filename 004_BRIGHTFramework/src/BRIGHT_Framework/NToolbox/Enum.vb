' Reflection helpers that treat a type's public static fields as its named members, which for an
' enum are exactly its values, returning names, boxed values, lookups in either direction or a
' name-to-value dictionary.
Namespace BRIGHT_Framework.NToolbox
Public Class [Enum]
    Public Shared Function mGetNames(Of GType)() As String()
        Dim lResult() As String = Nothing
        lResult = (From X In GetType(GType).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) Select X.Name).ToArray
        Return lResult
    End Function

    Public Shared Function mGetValues(Of GType)() As Object()
        Dim lResult() As Object = Nothing
        lResult = (From X In GetType(GType).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) Select X.GetValue(Nothing)).ToArray
        Return lResult
    End Function

    ''' <summary>
    ''' An unmatched name gives Nothing from FirstOrDefault, which becomes the default of GType (0
    ''' for an enum), so a miss looks the same as a member whose value is 0.
    ''' </summary>
    Public Shared Function mGetValue(Of GType)(ByVal iName As String) As GType
        Dim lResult As GType = Nothing
        lResult = (From X In GetType(GType).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) Where X.Name = iName Select X.GetValue(Nothing)).FirstOrDefault
        Return lResult
    End Function

    ''' <summary>
    ''' Compares each field value with iValue through late-bound equality and returns the first
    ''' matching name, or Nothing; when two members share a value, only one name comes back.
    ''' </summary>
    Public Shared Function mGetName(Of GType)(ByVal iValue As GType) As String
        Dim lResult As String = Nothing
        lResult = (From X In GetType(GType).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) Where X.GetValue(Nothing) = iValue Select X.Name).FirstOrDefault
        Return lResult
    End Function

    Public Shared Function mGetItems(Of GType)() As IDictionary(Of String, GType)
        Dim lResult As IDictionary(Of String, GType) = New Dictionary(Of String, GType)
        For Each lField As Reflection.FieldInfo In GetType(GType).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            lResult.Add(lField.Name, lField.GetValue(Nothing))
        Next
        Return lResult
    End Function
End Class
End Namespace
