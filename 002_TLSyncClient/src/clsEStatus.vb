' Wraps one status row of a sync message's DataSet and exposes its columns as typed properties:
' the referenced command name, the command and message references, a numeric status code and a
' status text. Every property reads and writes a column through the base class's Item. The
' constructors hand the header, the row, the Status command type and, optionally, a command id to
' the base class. The fullest constructor then also fills in the code and the text. A code can be
' turned into a short label through DataBez.
Option Explicit On


Public Class clsEStatus
    Inherits clsECommandBase

    ''' <summary>
    ''' Each value equals the number inside its name. An s prefix marks a success code and an e
    ''' prefix marks an error code; DataBez cuts off everything up to and including the underscore.
    ''' </summary>
    Public Enum eStatus
        Unknown = 0
        s200_Success = 200
        s201_Add = 201
        s211_NotDelete = 211
        s251_Replace = 251
        e400_BadRequest = 400
        e403_Forbidden = 403
        e404_NotFound = 404
        e410_Gone = 410
        e412_Incorrectly = 412
        e500_Failed = 500
        e501_NotImplement = 501
    End Enum

    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow)
        MyBase.New(pSyncHdr, pDataRow, clsECommandBase.eCommandType.Status)
    End Sub

    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow, ByVal pCmdId As Long)
        MyBase.New(pSyncHdr, pDataRow, pCmdId, clsECommandBase.eCommandType.Status)
    End Sub

    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow, ByVal pCmdId As Long, ByVal pData As clsEStatus.eStatus, ByVal pText As String)
        MyBase.New(pSyncHdr, pDataRow, pCmdId, clsECommandBase.eCommandType.Status)
        ' These are set after the base constructor has run, so they overwrite the defaults written
        ' in Initialization.
        Me.Data = pData
        Me.Text = pText
    End Sub

    'Standardinitialisierung aus der Basisklasse aufgerufen
    Protected Overrides Sub Initialization()
        Me.Command = ""
        ' The defaults are 0, while the getters pass -1 as the fallback to NVL_Empty; a maintainer
        ' can therefore tell an initialised row (0) from a column with no value (-1).
        Me.CmdRef = 0
        Me.MsgRef = 0
        Me.Data = clsEStatus.eStatus.Unknown
        Me.Text = ""
    End Sub

    'Übertragen, der Daten einer Spaltenkollektion auf einen Datensatz
    Protected Overrides Sub AcceptChangesElements()

    End Sub

    ' <status>
    '   <CmdID/>
    '   <MsgRef/>
    '   <CmdRef>3</CmdRef>
    '   <Cmd>Map</Cmd>
    '   <Data>200</Data>
    '   <Item>
    '     <Target>
    '        <LocURI>Q205</LocURI>
    '     </Target>
    '     <Source>
    '        <LocURI>WR002</LocURI>
    '      </Source>
    '   </Item>
    ' </status >

    ' <status>
    '	<CmdID/>
    '	<MsgRef/>
    '	<CmdRef>15</CmdRef>
    '	<Cmd>Add</Cmd>
    '  	<Data>201</Data>
    '	<Source>
    '		<LocURI/>
    '	</Source>
    '   <TargetRef>T0001</TargetRef>
    ' </status>

    'Kommando auf welches Bezug genommen wird
    Public Property Command() As String
        Get
            Return NVL_Empty(Me.Item("Cmd"), "")
        End Get
        Set(ByVal pValue As String)
            Me.Item("Cmd") = pValue
        End Set
    End Property

    'Ref. auf Befehl
    Public Property CmdRef() As Long
        Get
            Return NVL_Empty(Me.Item("CmdRef"), -1)
        End Get
        Set(ByVal pValue As Long)
            Me.Item("CmdRef") = pValue
        End Set
    End Property

    'Ref. auf Nachricht
    Public Property MsgRef() As Long
        Get
            Return NVL_Empty(Me.Item("MsgRef"), -1)
        End Get
        Set(ByVal pValue As Long)
            Me.Item("MsgRef") = pValue
        End Set
    End Property

    'Status-Code des Befehls
    Public Property Data() As clsEStatus.eStatus
        Get
            ' The fallback 0 converts to eStatus.Unknown.
            Return NVL_Empty(Me.Item("Data"), 0)
        End Get
        Set(ByVal pValue As clsEStatus.eStatus)
            Me.Item("Data") = pValue
        End Set
    End Property

    Public Function DataBez() As String
        Dim iStr As String
        iStr = Me.Data.ToString
        ' Example: for e404_NotFound, InStr finds the underscore at 5, so Mid starts at 6 and
        ' returns "NotFound". Unknown has no underscore, so InStr returns 0, Mid starts at 1 and
        ' returns the whole name. A code outside the enum, such as 300, has ToString "300" and is
        ' returned unchanged.
        Return Mid(iStr, InStr(iStr, "_") + 1)
    End Function

    'Nachricht des Status
    Public Property Text() As String
        Get
            Return NVL_Empty(Me.Item("Text"), "")
        End Get
        Set(ByVal pValue As String)
            Me.Item("Text") = pValue
        End Set
    End Property

End Class
