' Wraps a lazily created backupstatus table adapter to read, insert and update backup status rows,
' each a date plus an integer status. The DataObject attributes mark the methods as select, insert
' and update operations for design-time data binding. Insert builds a one-row table with id 1 and
' reports whether one row was written. Update loads rows with GetDataBy, changes only the first,
' and returns False when there are none.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.OleDb

Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class backupstatusBLL

    Private _backupstatustableadapter As hsDataSetTableAdapters.backupstatusTableAdapter = Nothing
    ''' <summary>
    ''' Creates the adapter on first use and reuses it for every later call on this instance.
    ''' </summary>
    Protected ReadOnly Property adapter() As hsDataSetTableAdapters.backupstatusTableAdapter
        Get
            If _backupstatustableadapter Is Nothing Then
                _backupstatustableadapter = New hsDataSetTableAdapters.backupstatusTableAdapter
            End If
            Return _backupstatustableadapter
        End Get
    End Property
    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Select, True)> _
    Public Function findbackup() As hsDataSet.backupstatusDataTable
        Return adapter.GetData()
    End Function

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertbackupstatus(ByVal backupdate As Date, ByVal status As Integer) As Boolean

        Dim backupTable As hsDataSet.backupstatusDataTable = New hsDataSet.backupstatusDataTable
        Dim backupRow As hsDataSet.backupstatusRow = backupTable.NewbackupstatusRow()

        backupRow.id = 1
        backupRow.backupdate = backupdate
        backupRow.status = status
        backupTable.AddbackupstatusRow(backupRow)
        Dim check As Integer = adapter.Update(backupTable)
        ' Update returns the number of rows written, so 1 means the single new row was saved.
        Return check = 1
    End Function

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Update, True)> _
    Public Function updatebackupstatus(ByVal backupdate As Date, ByVal status As Integer) As Boolean

        Dim backupRow As hsDataSet.backupstatusRow
        Dim backupTable As hsDataSet.backupstatusDataTable = New hsDataSet.backupstatusDataTable()

        ' The GetDataBy query decides which row comes first; only item 0 is edited and saved.
        backupTable = adapter.GetDataBy()
        If backupTable.Count = 0 Then
            Return False
        Else
            backupRow = backupTable.Item(0)
            backupRow.backupdate = backupdate
            backupRow.status = status
            Dim result As Integer = adapter.Update(backupRow)
            ' The Integer row count converts to Boolean, so 0 gives False and any other count
            ' gives True.
            Return result
        End If

    End Function

End Class
End Namespace
