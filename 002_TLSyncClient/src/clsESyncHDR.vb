''' <summary>
''' Wraps a sync header row, reading its version, session and message-id columns through Item. It
''' builds Target and Source location wrappers lazily from child rows. Those rows are found through
''' relations named after the table plus "_Target" or "_Source". Each getter caches its wrapper, so
''' later reads and AcceptChangesElements work on the same object.
''' </summary>
Public Class clsESyncHdr
    Inherits clsElementBase

    Public Sub New(ByVal pDataRow As DataRow)
        MyBase.New(pDataRow)
    End Sub

    Protected Overrides Sub Initialization()
        ' A header starts with message id zero.
        MsgID = 0
    End Sub

    Protected Overrides Sub AcceptChangesElements()
        ' Reading Target and Source here builds any wrapper not yet created, so both locations are
        ' committed even if neither was read before.
        Target.AcceptChanges(Item)
        Source.AcceptChanges(Item)
    End Sub

    Public ReadOnly Property VerDTD() As String
        Get
            Return Item("VerDTD")
        End Get
    End Property

    Public ReadOnly Property VerProto() As String
        Get
            Return Item("VerProto")
        End Get
    End Property

    Public Property SessionID() As String
        Get
            Return Item("SessionId")
        End Get
        Set(value As String)
            Item("SessionId") = value
        End Set
    End Property
    Public Property MsgID() As Long
        Get
            Return Item("MsgID")
        End Get
        Set(value As Long)
            Item("MsgID") = value
        End Set
    End Property

    Private _target As clsELocation
    Public Property Target() As clsELocation
        Get
            ' For a row that is already stored, only the first child row under the relation is
            ' used; any further ones are ignored.
            If _target Is Nothing And Not isNewRow Then
                For Each r As DataRow In Item.GetChildRows(Table.DataSet.Relations(Table.TableName & "_Target"))
                    _target = New clsELocation(Me, r)
                    Exit For
                Next
            End If

            ' A new header, or a stored one without a child row, gets a row from
            ' Me("Target").NewRow, so the getter never returns Nothing.
            If _target Is Nothing Then
                _target = New clsELocation(Me, Me("Target").NewRow)
            End If

            Return _target
        End Get
        Set(value As clsELocation)
            ' Only the cached wrapper is replaced; no row is added or removed.
            _target = value
        End Set
    End Property

    Private _source As clsELocation
    Public Property Source() As clsELocation
        Get
            ' Same lookup as Target, through the "_Source" relation and Me("Source").
            If _source Is Nothing And Not isNewRow Then
                For Each r As DataRow In Item.GetChildRows(Table.DataSet.Relations(Table.TableName & "_Source"))
                    _source = New clsELocation(Me, r)
                    Exit For
                Next
            End If

            If _source Is Nothing Then
                _source = New clsELocation(Me, Me("Source").NewRow)
            End If
            Return _source
        End Get
        Set(value As clsELocation)
            _source = value
        End Set
    End Property
End Class
