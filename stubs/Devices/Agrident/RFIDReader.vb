' Stand-in for Agrident.RFIDReader (Agrident AIR200/AIR300 RFID reader SDK). There is no antenna
' here: a caller presents a transponder with RFIDReader.mPresent (the stand-in for a tag in front of
' the antenna); every reader whose port is open reads it and raises MsgReceived and
' TagdataReceived. The reader's configuration bytes are kept for the life of the process; the
' AIR300 registry entries live under HKLM\Software\Agrident\AIR300.
Imports Microsoft.Win32

Namespace Agrident
    ''' <summary>
    ''' An RFID reader.
    ''' </summary>
    Public Class RFIDReader
#Region "Consts"
        Private Const REG_KEY_AIR300 As String = "Software\Agrident\AIR300"
#End Region

#Region "Fields"
        ' The readers with an open port.
        Private Shared ReadOnly _open As New List(Of RFIDReader)
        ' Configuration bytes of the reader, by address.
        Private Shared ReadOnly _config As New Dictionary(Of Byte, Byte)
        Private ReadOnly _connection As ConnectionTypes
        Private _tagTypeString As String = ""
        Private _tagNumberString As String = ""
#End Region

#Region "Events"
        ''' <summary>
        ''' A tag was read; TagTypeString and TagNumberString hold it.
        ''' </summary>
        Public Event MsgReceived()

        ''' <summary>
        ''' A tag was read.
        ''' </summary>
        Public Event TagdataReceived(iTagInfo As TAGINFOPTYPE)
#End Region

        ''' <summary>
        ''' A reader of a model on its default connection.
        ''' </summary>
        Public Sub New(iModel As ReaderModelId)
            Me.New(iModel, ConnectionTypes.Serial)
        End Sub

        ''' <summary>
        ''' A reader of a model on a connection.
        ''' </summary>
        Public Sub New(iModel As ReaderModelId, iConnection As ConnectionTypes)
            _connection = iConnection
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Whether the port to the reader is open; while it is, presented tags are read.
        ''' </summary>
        Public Property PortOpen As Boolean
            Get
                SyncLock _open
                    Return _open.Contains(Me)
                End SyncLock
            End Get
            Set(value As Boolean)
                SyncLock _open
                    _open.Remove(Me)
                    If value Then _open.Add(Me)
                End SyncLock
            End Set
        End Property

        ''' <summary>
        ''' Transponder type of the last tag read.
        ''' </summary>
        Public ReadOnly Property TagTypeString As String
            Get
                Return _tagTypeString
            End Get
        End Property

        ''' <summary>
        ''' Number of the last tag read.
        ''' </summary>
        Public ReadOnly Property TagNumberString As String
            Get
                Return _tagNumberString
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Closes the port and forgets the last tag.
        ''' </summary>
        Public Sub Clear()
            PortOpen = False
            _tagTypeString = ""
            _tagNumberString = ""
        End Sub

        ''' <summary>
        ''' Reads a configuration byte; False when the port is closed.
        ''' </summary>
        Public Function GetCfg(iAddress As Byte, ByRef iValue As Byte) As Boolean
            If Not PortOpen Then Return False
            SyncLock _config
                If Not _config.TryGetValue(iAddress, iValue) Then iValue = 0
            End SyncLock
            Return True
        End Function

        ''' <summary>
        ''' Writes a configuration byte (iPermanent: kept over a power cycle of the reader, which
        ''' here lives as long as the process); False when the port is closed.
        ''' </summary>
        Public Function SetCfg(iAddress As Byte, iValue As Byte, iPermanent As Boolean) As Boolean
            If Not PortOpen Then Return False
            SyncLock _config
                _config(iAddress) = iValue
            End SyncLock
            Return True
        End Function

        ''' <summary>
        ''' Plays one of the reader's sounds; False when the port is closed.
        ''' </summary>
        Public Function PlaySound(iSound As Byte) As Boolean
            Return PortOpen
        End Function

        ''' <summary>
        ''' 0 when the AIR300 registry entries are there, 1 when not.
        ''' </summary>
        Public Function REG_check_registry_entries_AIR300() As Integer
            Using lKey As RegistryKey = Registry.LocalMachine.OpenSubKey(REG_KEY_AIR300)
                If lKey Is Nothing OrElse lKey.GetValue("ConnectionType") Is Nothing Then Return 1
            End Using
            Return 0
        End Function

        ''' <summary>
        ''' Writes the AIR300 registry entries; False when that fails.
        ''' </summary>
        Public Function REG_create_registry_entries_AIR300() As Boolean
            Try
                Using lKey As RegistryKey = Registry.LocalMachine.CreateSubKey(REG_KEY_AIR300)
                    lKey.SetValue("ConnectionType", CInt(_connection))
                End Using
                Return True
            Catch lEx As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Presents a transponder to the antenna: every reader with an open port reads it.
        ''' </summary>
        Public Shared Sub mPresent(iType As TransponderType, iNumber As String)
            Dim lReaders As List(Of RFIDReader)

            SyncLock _open
                lReaders = _open.ToList()
            End SyncLock

            For Each lReader As RFIDReader In lReaders
                lReader.mRead(iType, iNumber)
            Next
        End Sub

        Private Sub mRead(iType As TransponderType, iNumber As String)
            _tagTypeString = iType.ToString()
            _tagNumberString = iNumber
            RaiseEvent MsgReceived()
            RaiseEvent TagdataReceived(New TAGINFOPTYPE With {.TagType = CInt(iType), .TagNumberString = iNumber})
        End Sub
#End Region

#Region "Types"
        ''' <summary>
        ''' Reader model.
        ''' </summary>
        Public Enum ReaderModelId
            AIR200 = 1
            AIR300 = 8661
        End Enum

        ''' <summary>
        ''' How the reader is connected.
        ''' </summary>
        Public Enum ConnectionTypes
            Serial = 0
            Bluetooth = 1
        End Enum

        ''' <summary>
        ''' Transponder technology (ISO 11784/11785).
        ''' </summary>
        Public Enum TransponderType
            FDX_B = 1
            HDX = 2
        End Enum

        ''' <summary>
        ''' A tag read.
        ''' </summary>
        Public Structure TAGINFOPTYPE
            ''' <summary>The TransponderType as a number.</summary>
            Public TagType As Integer
            ''' <summary>The tag number.</summary>
            Public TagNumberString As String
        End Structure
#End Region
    End Class
End Namespace
