' Static entry point for writing and reading log entries. mWrite builds an item through the item
' controller, then mAdd fetches the file for the item's timestamp from the file controller,
' appends the item and saves the file. Both writes and mRead run under one shared lock, and each
' catches any exception and sends it to Debug output instead of throwing.
Option Strict On
Option Explicit On
Option Infer Off
Imports CyleVo.NModels

Public Class Log
    Private Shared _lock As Object = New Object()

    Private Shared _settings As Settings = New Settings()
    Private Shared _fileController As NControllers.File = New NControllers.File()
    Private Shared _itemController As NControllers.Item = New NControllers.Item()

    Public Shared Function mWrite(ByVal iState As NEnums.EState, ByVal iMessage As String) As Item
        Dim lItem As Item = Nothing

        SyncLock _lock
            Try
                lItem = _itemController.mCreate(iState, iMessage)
                mAdd(lItem)
            Catch ex As Exception
                Debug.WriteLine(ex.ToString())
            End Try
        End SyncLock

        ' Nothing comes back if creation throws; if only mAdd throws, the item is still returned
        ' although it was not saved.
        Return lItem
    End Function

    Public Shared Function mWrite(ByVal iState As NEnums.EState, ByVal iException As Exception) As Item
        Dim lItem As Item = Nothing

        SyncLock _lock
            Try
                lItem = _itemController.mCreate(iState, iException)
                mAdd(lItem)
            Catch ex As Exception
                Debug.WriteLine(ex.ToString())
            End Try
        End SyncLock

        Return lItem
    End Function

    Public Shared Function mRead(ByVal iPath As String) As File
        Dim lFile As File = Nothing

        SyncLock (_lock)
            Try
                lFile = _fileController.mGet(iPath, False)
            Catch ex As Exception
                Debug.WriteLine(ex.ToString())
            End Try
        End SyncLock

        Return lFile
    End Function

    Private Shared Sub mAdd(ByVal iItem As Item)
        ' When reached from mWrite, this lock is taken while _lock is already held.
        SyncLock (_fileController)
            Dim lFile As File = _fileController.mGet(iItem.pDateTime)
            ' The item must join the file's list before mSave so that it is written along with the
            ' file.
            lFile.pItems.Add(iItem)
            _fileController.mSave(lFile)
        End SyncLock
    End Sub

    Public Shared ReadOnly Property pSettings() As Settings
        Get
            Return _settings
        End Get
    End Property

End Class
