Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports BRIGHT_Framework.NDevice.NConnection
Imports BRIGHT_Framework.NWindows.NForms.NTemplates
Imports ValteVio
Namespace BRIGHT_Framework.NDevice.NPrinter
''' <summary>
''' Sends text to a serial printer: the constructor turns Bluetooth on through Manager, opens the
''' port, wraps it in a code page 437 writer and records success in pConnected. mPrint shows a
''' progress window, calls the mInit hook, splits the text into pages on form feeds and lines on
''' carriage returns, and passes each cleaned line to mWriteLine. Afterwards, on success or failure,
''' it closes the writer and port and calls mDispose, so the port is not open for a later call.
''' </summary>
Public MustInherit Class Printer

    Private _serialPortName As String
    Private _serialStream As StreamWriter
    Private _windowState As State
    Private _serialPort As SerialPort
    Private _connected As Boolean = False

    ''' <summary>
    ''' Failures here are swallowed: the object is still built, with pConnected False and the writer
    ''' possibly Nothing.
    ''' </summary>
    Public Sub New(ByVal iSerialPortName As String)
        _serialPortName = iSerialPortName
        'create serial port
        Try
            Manager.mTurnBluetoothOpenNetCf(Manager.EState.ON)
            ' Create a new SerialPort object
            _serialPort = New SerialPort(_serialPortName, 9600, Parity.None, 8, StopBits.One)
            _serialPort.DtrEnable = True
            _serialPort.RtsEnable = True
            _serialPort.Handshake = Handshake.RequestToSendXOnXOff
            _serialPort.WriteTimeout = 20000
            _serialPort.WriteBufferSize = 1
            _serialPort.Encoding = Encoding.ASCII
            _serialPort.Open()
            ' Text bytes come from this code page 437 writer, not from the port's ASCII Encoding
            ' setting.
            _serialStream = New StreamWriter(_serialPort.BaseStream, Encoding.GetEncoding("437"))
            _connected = True
        Catch
            _connected = False
        End Try
        'Init state
        _windowState = New State
    End Sub

    Public Overridable Sub mSetColumns(ByVal iColumn As Object, ByVal iWidth As Object)

    End Sub


    Public Function mPrint(ByVal iText As String) As Boolean
        Try
            _windowState.Show()
            _windowState.mSetStateMain(Language.BRIGHT_PRINT_INITIALIZING & "..", 0)
            'init serial
            mInit(_serialStream)
            System.Threading.Thread.Sleep(500)
            _windowState.mSetStateMain(Language.BRIGHT_PRINT_PRINTINGDOCUMENT & "..", 10)
            ' For example, "A" & Chr(12) & "B" gives two pages, and page 1 reports progress
            ' 1/2*100 = 50.
            Dim vPages = iText.Split(Chr(12))
            For vPage As Integer = 0 To vPages.Count - 1
                _windowState.mSetStateSub(Language.BRIGHT_PRINT_PRINTINGPAGE & " " & (vPage + 1) & "/" & vPages.Count & "..", (vPage + 1) / vPages.Count * 100)
                System.Threading.Thread.Sleep(500)
                ' Splitting a CRLF pair on Chr(13) leaves the Chr(10) at the start of the next
                ' piece, so it is stripped below before the writer adds its own newline.
                Dim vSplit = vPages(vPage).Split(Chr(13))
                For i As Integer = 0 To vSplit.Count - 1
                    Dim line As String = vSplit(i)
                    line = line.Replace(Chr(12), "")
                    line = line.Replace(Chr(13), "")
                    line = line.Replace(Chr(10), "")
                    line = line.TrimEnd(CChar(" "))
                    mWriteLine(line)
                Next
            Next
            _windowState.mSetStateSub(Nothing, -1)
            _windowState.mSetStateMain(Language.BRIGHT_PRINT_FINISHEDPRINTING & "..", 100)
            System.Threading.Thread.Sleep(100)
            Return True
        Catch ex As Exception
            ' Any exception, including a Nothing writer after a failed constructor, ends here as
            ' False instead of propagating.
            _windowState.mSetStateMain(Language.BRIGHT_PRINT_ERRORWHILEPRINTING & "..", 50)
            Return False
        Finally
            ' Each cleanup step has its own Try so one failure cannot stop the port closing, the
            ' window hiding or mDispose running.
            Try
                If _serialStream IsNot Nothing Then _serialStream.Close()
            Catch ex As Exception
            End Try
            Try
                If (_serialPort IsNot Nothing) AndAlso (_serialPort.IsOpen) Then _serialPort.Close()
            Catch ex As Exception
            End Try
            _windowState.Hide()
            Try : mDispose(True) : Catch ex As Exception : End Try
        End Try
    End Function

    Protected Overridable Sub mInit(ByVal iSerialStream As StreamWriter)

    End Sub

    Protected Overridable Sub mWriteLine(ByVal iLine As String)
        _serialStream.WriteLine(iLine)
    End Sub

    Protected Overridable Sub mDispose(ByVal disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Nothing if the constructor failed before creating the port.
    ''' </summary>
    Protected ReadOnly Property pSerialPort As SerialPort
        Get
            Return _serialPort
        End Get
    End Property

    Public ReadOnly Property pConnected As Boolean
        Get
            Return _connected
        End Get
    End Property

    Private _marginLeft As Integer
    Public Overridable Property pMarginLeft As Integer
        Get
            Return _marginLeft
        End Get
        Set(ByVal value As Integer)
            _marginLeft = value
        End Set
    End Property
End Class
End Namespace
