' Stand-in for OpenNETCF.Net.Ras (OpenNETCF Smart Device Framework): the RAS phone book of this
' machine, which holds no entries.
Namespace OpenNETCF.Net
    ''' <summary>
    ''' The dial-up (RAS) phone book.
    ''' </summary>
    Public Class Ras
        ''' <summary>
        ''' The entries of the phone book; this machine has none.
        ''' </summary>
        Public Shared ReadOnly Property Entries As RasEntry()
            Get
                Return New RasEntry() {}
            End Get
        End Property
    End Class
End Namespace
