' Wraps the IndexClient service proxy, built from a WCF binding and endpoint address, with a
' one-shot dispose path. Dispose() runs Dispose(True), suppresses finalization and forces a
' garbage collection. Dispose(Boolean) clears Parameters, calls the base Finalize and then Close.
' The _disposed flag ensures those teardown steps run once, however often Dispose is called.
Namespace NCommunication.NService

    Public Class Service
        Inherits IndexClient
        Implements IDisposable

        '----------------------------------------------------------------------------------------------------------------

#Region "Weitere Deklarationen"

        ''' <summary>
        ''' Set after the first teardown pass so repeated Dispose calls skip clearing, finalizing
        ''' and closing.
        ''' </summary>
        Private _disposed As Boolean = False

#End Region

        '----------------------------------------------------------------------------------------------------------------

#Region "New"

        Public Sub New(ByVal iBinding As System.ServiceModel.Channels.Binding,
                       ByVal iRemoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(iBinding, iRemoteAddress)
        End Sub

#End Region

        '----------------------------------------------------------------------------------------------------------------

#Region "Public Subs"

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
            GC.Collect()
        End Sub

#End Region

        '----------------------------------------------------------------------------------------------------------------

#Region "Protected Subs"

        ''' <summary>
        ''' iDisposing is not read, so a True or False call takes the same path.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal iDisposing As Boolean)
            If Not Me._disposed Then
                Me.Parameters.Clear()
                MyBase.Finalize()
                Me.Close()
            End If
            Me._disposed = True
        End Sub

#End Region

    End Class

End Namespace
