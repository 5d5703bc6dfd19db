' Wraps the body row of a sync message. For a row read from existing data, the constructor turns
' each status and alert child row into a command object and collects them in a list keyed by
' command id. It also counts the add, replace, delete and map child rows without creating objects
' for them. It finds child rows through DataSet relations named after the row's table plus a
' suffix, such as "_Status". A new row gets an empty list from Initialization, and all counts stay
' zero.
Imports System.Collections
Imports System.Data

Public Class clsESyncBody
    Inherits clsElementBase

    ''' <summary>
    ''' SortedList orders its entries by key, so status and alert commands end up interleaved by
    ''' CmdID rather than grouped by type. Add throws when a key is already present, so a status row
    ''' and an alert row with the same CmdID stop the constructor.
    ''' </summary>
    Private _CommandList As SortedList

    'Anzahl der Status-Elemente
    Private _CountStatus As Integer
    'Anzahl der Alert-Elemente
    Private _CountAlert As Integer

    'Gibt die Anzahl eines Typ von Objekt zurück
    Private _CountAdd As Long
    Private _CountReplace As Long
    Private _CountDelete As Long
    Private _CountMap As Long


    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow)
        MyBase.New(pSyncHdr, pDataRow)

        ' Only rows that already hold received data are read; a freshly created row has no
        ' children to inspect.
        If Not Me.isNewRow Then
            'Liste anpassen / initalisieren
            Me._CommandList = New SortedList
            'Daten abrufen
            Me._CountStatus = 0
            Dim ichildDataRow As DataRow
            Dim ichildStatus As clsEStatus
            Dim ichildAlert As clsEAlert
            ' Example: if the table is named "SyncBody", the relation looked up is
            ' "SyncBody_Status". Every relation named in this constructor must exist in the loaded
            ' schema.
            For Each ichildDataRow In Me.Item.GetChildRows(Me.Table.DataSet.Relations(Me.Table.TableName & "_Status"))
                ichildStatus = New clsEStatus(Me.SyncHdr, ichildDataRow)
                Me.CommandList.Add(ichildStatus.CmdID, ichildStatus)
                Me._CountStatus += 1
            Next
            Me._CountAlert = 0
            For Each ichildDataRow In Me.Item.GetChildRows(Me.Table.DataSet.Relations(Me.Table.TableName & "_Alert"))
                ichildAlert = New clsEAlert(Me.SyncHdr, ichildDataRow)
                Me.CommandList.Add(ichildAlert.CmdID, ichildAlert)
                Me._CountAlert += 1
            Next

            'Anzahl VEvents herausfinden
            Me._CountAdd = Me.Item.GetChildRows(Me.Table.DataSet.Relations(Me.Table.TableName & "_Add")).Length
            Me._CountReplace = Me.Item.GetChildRows(Me.Table.DataSet.Relations(Me.Table.TableName & "_Replace")).Length
            Me._CountDelete = Me.Item.GetChildRows(Me.Table.DataSet.Relations(Me.Table.TableName & "_Delete")).Length
            Me._CountMap = Me.Item.GetChildRows(Me.Table.DataSet.Relations(Me.Table.TableName & "_Map")).Length
        End If
    End Sub

    'Standardinitialisierung aus der Basisklasse aufgerufen
    Protected Overrides Sub Initialization()
        Me._CommandList = New SortedList
    End Sub

    'Übertragen, der Daten einer Spaltenkollektion auf einen Datensatz
    Protected Overrides Sub AcceptChangesElements()

    End Sub

    ''' <summary>
    ''' For a new row this is the empty list from Initialization, which callers fill when building
    ''' an outgoing message.
    ''' </summary>
    Public ReadOnly Property CommandList() As SortedList
        Get
            Return Me._CommandList
        End Get
    End Property

    'Gibt die Anzahl eines Typ von Objekt zurück
    Public ReadOnly Property CountStatus() As Integer
        Get
            Return Me._CountStatus
        End Get
    End Property
    Public ReadOnly Property CountAlert() As Integer
        Get
            Return Me._CountAlert
        End Get
    End Property

    Public ReadOnly Property CountAdd() As Integer
        Get
            Return Me._CountAdd
        End Get
    End Property
    Public ReadOnly Property CountReplace() As Integer
        Get
            Return Me._CountReplace
        End Get
    End Property
    Public ReadOnly Property CountDelete() As Integer
        Get
            Return Me._CountDelete
        End Get
    End Property
    Public ReadOnly Property CountMap() As Integer
        Get
            Return Me._CountMap
        End Get
    End Property
End Class
