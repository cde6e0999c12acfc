' Two serial printer drivers that send escape sequences before the base initialisation. The 100
' Mobile driver writes them without line ends and indents every printed line, while the 470 driver
' writes each with WriteLine and leaves lines unchanged.
Imports System.IO

Namespace BRIGHT_Framework.NDevice.NPrinter.NHP

Public Class Officejet100Mobile
    Inherits Printer

    Public Sub New(iSerialPortName As String)
        MyBase.New(iSerialPortName)
    End Sub

    Protected Overrides Sub mInit(iSerialStream As System.IO.StreamWriter)

        iSerialStream.Write(ChrW(27) & "E") 'reset
        iSerialStream.Write(ChrW(27) & "(s1Q")
        iSerialStream.Write(ChrW(27) & "&l26A") 'select size A4
        iSerialStream.Write(ChrW(27) & "(s0p12h0s0b4099T")

        MyBase.mInit(iSerialStream)

    End Sub

    ''' <summary>
    ''' Prefixes pMarginLeft spaces before handing the line to the base. Example: a margin of 3
    ''' turns abc into three spaces followed by abc.
    ''' </summary>
    Protected Overrides Sub mWriteLine(iLine As String)
        Dim lLine As String = iLine

        lLine = StrDup(pMarginLeft, " "c) & lLine

        MyBase.mWriteLine(lLine)

    End Sub

End Class

Public Class Officejet470
    Inherits Printer

    Public Sub New(iSerialPortName As String)
        MyBase.New(iSerialPortName)
    End Sub

    Protected Overrides Sub mInit(iSerialStream As System.IO.StreamWriter)

        ' WriteLine adds a line end after each sequence, unlike the 100 Mobile driver.
        iSerialStream.WriteLine(ChrW(27) & "E") 'reset
        iSerialStream.WriteLine(ChrW(27) & "(s1Q")
        iSerialStream.WriteLine(ChrW(27) & "&l26A") 'select size A4

        MyBase.mInit(iSerialStream)


    End Sub

End Class

End Namespace
