''' <summary>
''' Wraps one DataRow of the sync document's DataSet. A row not yet in its table is new: it is
''' initialised here and only put into its table by AcceptChanges.
''' </summary>
Public MustInherit Class clsElementBase

    Private _Item As DataRow
    Private _SyncHdr As clsESyncHdr

    Public Sub New(ByVal pDataRow As DataRow)
        Me._Item = pDataRow
        If Me.isNewRow Then
            Me.Initialization()
        End If
    End Sub

    Public Sub New(ByVal pSyncHdr As clsESyncHdr, ByVal pDataRow As DataRow)
        Me.New(pDataRow)
        Me._SyncHdr = pSyncHdr
    End Sub

    'Standardinitialisierung eines neuen Datensatzes
    Protected MustOverride Sub Initialization()

    'Übertragen, der Daten der Unterelemente
    Protected MustOverride Sub AcceptChangesElements()

    Public ReadOnly Property Item() As DataRow
        Get
            Return Me._Item
        End Get
    End Property

    Public Property Item(ByVal pColumn As String) As Object
        Get
            Return Me._Item(pColumn)
        End Get
        Set(ByVal pValue As Object)
            Me._Item(pColumn) = pValue
        End Set
    End Property

    Public ReadOnly Property Table() As DataTable
        Get
            Return Me._Item.Table
        End Get
    End Property

    'Tabelle des DataSets, z.B. Me("Target")
    Default Public ReadOnly Property Tables(ByVal pTableName As String) As DataTable
        Get
            Return Me.Table.DataSet.Tables(pTableName)
        End Get
    End Property

    Protected ReadOnly Property isNewRow() As Boolean
        Get
            Return Me._Item.RowState = DataRowState.Detached
        End Get
    End Property

    Public ReadOnly Property SyncHdr() As clsESyncHdr
        Get
            Return Me._SyncHdr
        End Get
    End Property

    ''' <summary>
    ''' A new row goes into its table, under pParentRow when one is given; then the elements below
    ''' it follow.
    ''' </summary>
    Public Sub AcceptChanges(ByVal pParentRow As DataRow)
        If Me.isNewRow Then
            If Not pParentRow Is Nothing Then
                Me._Item.SetParentRow(pParentRow)
            End If
            Me.Table.Rows.Add(Me._Item)
        End If
        Me.AcceptChangesElements()
    End Sub

End Class
