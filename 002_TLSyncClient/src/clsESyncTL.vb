' Holds a whole sync message as a DataSet. The DataSet's schema is loaded from a URI and rewritten
' before loading, then either left empty for building a new message or filled from incoming XML.
' Incoming XML passes through ConvertXMLStream, which appends suffixes to some element names, so
' that elements such as Calendar under Add or VEvent map to separate tables. ConvertXMLSchema
' applies the same renaming to attribute values in the schema. Header and body wrappers are
' created on first access, over either a new row or the first row of their table. Saving accepts
' changes on the header, the body and the DataSet, then writes through a nested writer that strips
' the suffixes again.
Option Explicit On

Imports System
Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Text

Public Class clsESyncTL
    Private _ds As DataSet
    ''' <summary>
    ''' Initialization sets this to True. The stream and reader constructors set it to False before
    ''' reading, so that SyncHdr and SyncBody wrap Rows(0) instead of new rows.
    ''' </summary>
    Private _NewRow As Boolean
    ''' <summary>
    ''' Only the encoding name is stored here. It is resolved on every use by SyncEncoding, so an
    ''' unknown name fails at save or read time rather than in the constructor.
    ''' </summary>
    Private _SyncEncoding As String

    ''' <summary>
    ''' Used only as the first part of the trace file name in SaveAsFile.
    ''' </summary>
    Public SyncTargetName As String

    Public Sub New(ByVal pXMLSchemaUri As String, ByVal pSyncEncoding As String)
        Call Initialization(pXMLSchemaUri, pSyncEncoding)
    End Sub
    Public Sub New(ByVal pXMLSchemaUri As String, ByVal pSyncEncoding As String, ByVal pSessionID As String)
        Me.New(pXMLSchemaUri, pSyncEncoding)
        ' Reading SyncHdr here creates the header wrapper over a new row before SessionID is set.
        Me.SyncHdr.SessionID = pSessionID
    End Sub

    'Initialisierung mit einem Stream (XML-Daten)
    Public Sub New(ByVal pXMLSchemaUri As String, ByVal pSyncEncoding As String, ByVal pXMLStream As IO.Stream)
        ' Initialization must come first: it loads the schema that ReadXml uses to map elements
        ' onto tables. It also sets _NewRow to True, which the next line overrides.
        Me.Initialization(pXMLSchemaUri, pSyncEncoding)
        Me._NewRow = False
        Me._ds.ReadXml(Me.ConvertXMLStream(pXMLStream, pXMLSchemaUri))
    End Sub
    'Initialisierung mit XML-Text
    Public Sub New(ByVal pXMLSchemaUri As String, ByVal pSyncEncoding As String, ByVal pXMLTextReader As TextReader)
        Me.Initialization(pXMLSchemaUri, pSyncEncoding)
        Me._NewRow = False
        Me._ds.ReadXml(Me.ConvertXMLStream(pXMLTextReader, pXMLSchemaUri))
    End Sub
    Private Sub Initialization(ByVal pXMLSchemaUri As String, ByVal pSyncEncoding As String)
        Me._NewRow = True
        ' Tracing is on by default, so every save tries to create a trace file unless a caller
        ' turns it off.
        Me.Trace = True
        Me._SyncEncoding = pSyncEncoding

        Me._ds = New DataSet
        ' The schema is passed through the same suffix renaming as incoming data, so table names
        ' match on both sides.
        Me._ds.ReadXmlSchema(clsESyncTL.ConvertXMLSchema(pXMLSchemaUri))
    End Sub

    'Nachfolgend müssen je nach Tabellenvorkommen die anderen Variablen gepflegt werden
    Public ReadOnly Property dsSyncTL() As DataSet
        Get
            Return Me._ds
        End Get
    End Property

    'Nachfolgend müssen je nach Tabellenvorkommen die anderen Variablen gepflegt werden
    Private ReadOnly Property Tables(ByVal pTableName As String) As DataTable
        Get
            Return Me._ds.Tables(pTableName)
        End Get
    End Property

    Protected ReadOnly Property isNewRow() As Boolean
        Get
            Return Me._NewRow
        End Get
    End Property
    Protected ReadOnly Property SyncEncoding() As System.Text.Encoding
        Get
            ' Each call builds the encoding from its stored name.
            Return System.Text.Encoding.GetEncoding(Me._SyncEncoding)
        End Get
    End Property


    'Steuert ob. der Versand der SyncML eine Datei zur Kontrolle geniert werden soll
    ' > Name ist die jeweilige Session-ID
    Private _Trace As Boolean
    Property Trace() As Boolean
        Get
            Return Me._Trace
        End Get
        Set(ByVal Value As Boolean)
            Me._Trace = Value
        End Set
    End Property
    Private _TraceDir As String
    Property TraceDir() As String
        Get
            Return Me._TraceDir
        End Get
        Set(ByVal Value As String)
            Me._TraceDir = Value
        End Set
    End Property

    Private _SyncHdr As clsESyncHdr
    Public Property SyncHdr() As clsESyncHdr
        Get
            If Me._SyncHdr Is Nothing Then
                Dim iDataRow As DataRow
                ' For a new message the row comes from NewRow and is not added to the table by
                ' this code.
                If Me.isNewRow Then
                    iDataRow = Me.Tables("SyncHdr").NewRow()
                    Me._SyncHdr = New clsESyncHdr(iDataRow)
                Else
                    ' A message read without any SyncHdr row makes Rows(0) throw here.
                    iDataRow = Me.Tables("SyncHdr").Rows(0)
                    Me._SyncHdr = New clsESyncHdr(iDataRow)
                End If
            End If
            Return Me._SyncHdr
        End Get
        Set(ByVal Value As clsESyncHdr)
            Me._SyncHdr = Value
        End Set
    End Property

    Private _SyncBody As clsESyncBody
    Public Property SyncBody() As clsESyncBody
        Get
            If Me._SyncBody Is Nothing Then
                Dim iSyncHdr As clsESyncHdr
                Dim iDataRow As DataRow
                If Me.isNewRow Then
                    ' The header is fetched first because the body wrapper needs it. It is passed
                    ' ByRef, so assigning it back keeps whatever header object the body
                    ' constructor leaves in the variable.
                    iSyncHdr = Me.SyncHdr
                    iDataRow = Me.Tables("SyncBody").NewRow()
                    Me._SyncBody = New clsESyncBody(iSyncHdr, iDataRow)
                    Me.SyncHdr = iSyncHdr
                Else
                    iSyncHdr = Me.SyncHdr
                    iDataRow = Me.Tables("SyncBody").Rows(0)
                    Me._SyncBody = New clsESyncBody(iSyncHdr, iDataRow)
                    Me.SyncHdr = iSyncHdr
                End If
            End If
            Return Me._SyncBody
        End Get
        Set(ByVal Value As clsESyncBody)
            Me._SyncBody = Value
        End Set
    End Property

    Public Function ToXMLString() As String
        Dim iSTR As System.IO.Stream
        ' Save leaves the stream positioned at its end; Stream2String rewinds it before reading.
        iSTR = Me.Save()
        Return Stream2String(iSTR)
    End Function

    Public Function SaveFile(ByVal pDownloadDir As String) As String
        If Right(pDownloadDir, 1) <> "\" Then
            pDownloadDir = pDownloadDir & "\"
        End If
        Dim iFileName As String
        ' Example: the directory "C:\out" with session "S1" and message 3 gives "C:\out\S1_3.xml".
        ' Unlike Save, this path does not call AcceptChanges first.
        iFileName = pDownloadDir & Me.SyncHdr.SessionID.ToString & "_" & Me.SyncHdr.MsgID.ToString & ".xml"
        Dim iTargetName As String
        Try
            iTargetName = Me.SyncHdr.Target.LocName

            Dim iXMLtw As clsSyncTLTextWriter
            Using ichannel As New FileStream(iFileName, FileMode.Create)
                iXMLtw = New clsSyncTLTextWriter(ichannel, Me.SyncEncoding)
                Me._ds.WriteXml(iXMLtw)
                ' Close runs the nested writer's override, which ends the document before closing;
                ' Using then disposes the file stream.
                iXMLtw.Close()
            End Using

            SaveFile = iFileName
        Catch ex As Exception
            ' Any failure, including a bad path, is rethrown with the file name and the original
            ' exception as the inner exception.
            Throw New Exception("Fehler beim Speichern der Datei " & iFileName & "!", ex)
        End Try
    End Function

    ''' <summary>
    ''' Turns a saved stream back into text; a missing stream yields an empty string.
    ''' </summary>
    Private Function Stream2String(ByVal pStream As System.IO.Stream) As String
        If pStream Is Nothing Then
            Return ""
        Else
            Dim stringB As System.Text.StringBuilder
            Dim sreader As System.IO.StreamReader

            stringB = New System.Text.StringBuilder
            stringB.Length = 0
            sreader = New System.IO.StreamReader(pStream, Me.SyncEncoding)
            ' The writer leaves the position at the end, so reading would return nothing without
            ' this seek. A trace FileStream opened with FileMode.Create has read and write access,
            ' so it can be read back too.
            sreader.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            Do While sreader.Peek > -1
                ' Reading line by line and appending vbCrLf turns every line ending into CRLF and
                ' adds one after the last line even if the source had none.
                stringB.Append(sreader.ReadLine & vbCrLf)
            Loop
            ' Closing the reader also closes the underlying stream, including a trace file.
            sreader.Close()

            Return stringB.ToString
        End If
    End Function

    Private Function Save() As System.IO.Stream
        'Kontrolle alle DataRow's, ob Sie Checkt sind
        Me.SyncHdr.AcceptChanges(Nothing)
        ' The header is accepted before the body; the DataSet-wide AcceptChanges below then
        ' commits the row states of all tables.
        Me.SyncBody.AcceptChanges(Nothing)

        'Kontrolle, ob alle geänderten DataTables abgespeichert wurden 
        Me._ds.AcceptChanges()

        Return Me.SaveAsFile()
    End Function


    ''' <summary>
    ''' Writes the DataSet to a trace file when Trace is on, otherwise to memory. The returned
    ''' stream is left positioned at its end.
    ''' </summary>
    Public Function SaveAsFile() As Stream
        Dim iChannel As IO.Stream = Nothing
        Dim iXMLtw As clsSyncTLTextWriter
        Dim iTraceDir As String
        If Me.Trace Then
            iTraceDir = Me.TraceDir
            Try
                If Right(iTraceDir, 1) <> "\" Then
                    iTraceDir = iTraceDir & "\"
                End If
                ' Example: TraceDir "C:\trace", target "X", session "S1" and message 3 give
                ' "C:\trace\X_S1_3.xml"; FileMode.Create overwrites an existing file.
                iTraceDir = iTraceDir & Me.SyncTargetName & "_" & Me.SyncHdr.SessionID & "_" & Me.SyncHdr.MsgID.ToString & ".xml"

                iChannel = New FileStream(iTraceDir, FileMode.Create)
            Catch ex As Exception
                iChannel = Nothing
                ' A failure to create the trace file is logged, and execution continues with the
                ' memory stream below, so the message is still produced.
                Call LogError(System.Reflection.MethodBase.GetCurrentMethod, "Datei konnte nicht geschrieben werden!" & vbNewLine & vbNewLine & iTraceDir, ex, EventLogEntryType.Error)
            End Try
        End If

        If iChannel Is Nothing Then iChannel = New MemoryStream()

        ' The writer's constructor already writes the XML declaration, so WriteXml adds only the
        ' content.
        iXMLtw = New clsSyncTLTextWriter(iChannel, Me.SyncEncoding)
        Me._ds.WriteXml(iXMLtw)

        Return iChannel
    End Function

    ''' <summary>
    ''' Copies the schema at pURL node by node into a memory stream and rewrites attribute values as
    ''' it goes. A value of Add, Replace, Delete or Map becomes the current choice suffix. VEvent
    ''' and OpeningTime become the current event suffix and get the choice suffix appended.
    ''' Calendar, Customer and the other listed names get both suffixes. Example: under name="Add",
    ''' a nested name="VEvent" becomes "VEvent_Add", and a nested name="Calendar" becomes
    ''' "Calendar_VEvent_Add".
    ''' </summary>
    Public Shared Function ConvertXMLSchema(ByVal pURL As String) As System.IO.Stream
        Try
            Dim iXMLR As XmlTextReader
            Dim iXMLW As XmlTextWriter
            Dim icntDef As Boolean
            Dim iMemoryStream As MemoryStream

            iXMLR = New XmlTextReader(pURL)
            iMemoryStream = New MemoryStream
            iXMLW = New XmlTextWriter(iMemoryStream, iXMLR.Encoding)
            icntDef = False
            Dim icntChoiceElement As Int16
            Dim icntVEvent As Int16
            Dim iChoiceElement As String
            Dim iVEvent As String
            Dim iAttrValue As String

            iChoiceElement = ""
            iVEvent = ""
            iAttrValue = ""

            Do
                ' WriteNode already moves the reader past the node it copies, so the next Read is
                ' skipped to avoid losing the node that follows.
                If Not icntDef Then iXMLR.Read()
                icntDef = False
                Select Case iXMLR.NodeType
                    Case XmlNodeType.Element
                        iXMLW.WriteStartElement(iXMLR.Name)

                        Dim iEmptyTag As Boolean = iXMLR.IsEmptyElement

                        'Die Attribute kopieren
                        If iXMLR.HasAttributes Then
                            Do While iXMLR.MoveToNextAttribute()
                                'Kontrolle, ob ein Schemavalidierungstyp angegben wurde
                                iAttrValue = iXMLR.Value
                                ' Matching ignores case, but the suffix keeps the casing found in
                                ' the schema.
                                Select Case iAttrValue.ToUpper

                                    Case "ADD", "REPLACE", "DELETE", "MAP"
                                        ' The counter tracks how deep the elements opened since
                                        ' the suffix was set are nested. The element carrying the
                                        ' attribute counts as 1, and each end tag subtracts 1.
                                        ' When the count falls back to 0, that element has closed
                                        ' and the suffix is cleared.
                                        icntChoiceElement = 0
                                        iChoiceElement = "_" & iAttrValue

                                    Case "VEVENT", "OPENINGTIME"
                                        icntVEvent = 0
                                        iVEvent = "_" & iAttrValue
                                        iAttrValue = iAttrValue & iChoiceElement

                                    Case "CALENDAR", "CUSTOMER", "ATTRIBUTE", "VALUE", "ATTRIBUTE_VALUE", "DAY"
                                        iAttrValue = iAttrValue & iVEvent & iChoiceElement

                                End Select

                                Select Case iXMLR.Name.ToLower
                                    Case "targetnamespace", "xmlns", "xmlns:mstns"
                                        ' Namespace attributes are replaced by the schema URI,
                                        ' which matches the xmlns that ConvertXMLStream writes on
                                        ' the SyncML element of incoming data.
                                        iAttrValue = pURL
                                End Select
                                iXMLW.WriteAttributeString(iXMLR.Name, iAttrValue)
                            Loop
                        End If

                        'ChoiceElement (Add, Replace, Delete)
                        If iChoiceElement.Length > 0 Then icntChoiceElement += 1
                        If iVEvent.Length > 0 Then icntVEvent += 1

                        ' An empty element produces no EndElement node, so the counters it raised
                        ' are lowered here.
                        If iEmptyTag Then
                            iXMLW.WriteEndElement()

                            'ChiceElement (Add, Replace, Delete)
                            If iChoiceElement.Length > 0 Then icntChoiceElement -= 1
                            If iVEvent.Length > 0 Then icntVEvent -= 1
                            If icntChoiceElement <= 0 Then iChoiceElement = ""
                            If icntVEvent <= 0 Then iVEvent = ""

                        End If

                    Case XmlNodeType.EndElement
                        iXMLW.WriteEndElement()

                        'ChiceElement (Add, Replace, Delete)
                        If iChoiceElement.Length > 0 Then icntChoiceElement -= 1
                        If iVEvent.Length > 0 Then icntVEvent -= 1
                        If icntChoiceElement <= 0 Then iChoiceElement = ""
                        If icntVEvent <= 0 Then iVEvent = ""

                    Case XmlNodeType.XmlDeclaration
                        ' The declaration is written fresh, with the writer's encoding, instead of
                        ' being copied from the source.
                        iXMLW.WriteStartDocument()

                    Case Else
                        ' Copies text, whitespace, comments and any other node type unchanged,
                        ' including its default attributes.
                        iXMLW.WriteNode(iXMLR, True)
                        icntDef = True
                End Select
            Loop Until iXMLR.NodeType = XmlNodeType.None
            iXMLR.Close()

            iXMLW.Flush()
            iXMLW.WriteEndDocument()

            'Es wird immer vom Stream-Beginn abgeholt
            iMemoryStream.Position = 0
            ConvertXMLSchema = iMemoryStream

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Private Function ConvertXMLStream(ByVal pStream As IO.TextReader, ByVal pXMLNameSpace As String) As System.IO.Stream
        ' Both overloads only wrap their input in an XmlTextReader and share the conversion below.
        Return ConvertXMLStream(New XmlTextReader(pStream), pXMLNameSpace)
    End Function
    Private Function ConvertXMLStream(ByVal pStream As IO.Stream, ByVal pXMLNameSpace As String) As System.IO.Stream
        Return ConvertXMLStream(New XmlTextReader(pStream), pXMLNameSpace)
    End Function
    ''' <summary>
    ''' Applies the schema's renaming to element names of incoming data. Example: Add, VEvent,
    ''' Calendar nested in that order become Add, VEvent_Add, Calendar_VEvent_Add; Add itself keeps
    ''' its name. The xmlns attribute of the SyncML element is replaced by pXMLNameSpace, so that
    ''' the elements fall into the schema's namespace.
    ''' </summary>
    Private Function ConvertXMLStream(ByVal pXMLReader As XmlTextReader, ByVal pXMLNameSpace As String) As System.IO.Stream
        Try
            Dim iXMLR As XmlTextReader
            Dim iXMLW As XmlTextWriter
            Dim icntDef As Boolean
            Dim iMemoryStream As MemoryStream

            iXMLR = pXMLReader
            ' With no resolver, external references such as DTDs are not fetched.
            iXMLR.XmlResolver = Nothing
            iMemoryStream = New MemoryStream
            iXMLW = New XmlTextWriter(iMemoryStream, iXMLR.Encoding)
            icntDef = False
            Dim icntChoiceElement As Int16
            Dim icntVEvent As Int16
            Dim iChoiceElement As String
            Dim iVEvent As String
            Dim iAttrName As String
            Dim iAttrValue As String

            iChoiceElement = ""
            iVEvent = ""
            iAttrValue = ""

            ' The declaration is written once here, and the source's own declaration is skipped
            ' further down, so the output holds only one.
            iXMLW.WriteStartDocument()
            Do
                If Not icntDef Then iXMLR.Read()
                icntDef = False
                Select Case iXMLR.NodeType
                    Case XmlNodeType.Element
                        iAttrName = iXMLR.Name
                        'Kontrolle, ob ein Schemavalidierungstyp angegben wurde
                        iAttrValue = iAttrName

                        Select Case iAttrValue.ToUpper

                            Case "ADD", "REPLACE", "DELETE", "MAP"
                                iChoiceElement = "_" & iAttrValue
                                icntChoiceElement = 0

                            Case "VEVENT", "OPENINGTIME"
                                iVEvent = "_" & iAttrValue
                                iAttrValue = iAttrValue & iChoiceElement
                                icntVEvent = 0

                            Case "CALENDAR", "CUSTOMER", "ATTRIBUTE", "VALUE", "ATTRIBUTE_VALUE", "DAY"
                                iAttrValue = iAttrValue & iVEvent & iChoiceElement

                        End Select

                        iXMLW.WriteStartElement(iAttrValue)

                        'ChoiceElement (Add, Replace, Delete)
                        If iChoiceElement.Length > 0 Then icntChoiceElement += 1
                        If iVEvent.Length > 0 Then icntVEvent += 1

                        'Die Attribute kopieren
                        Dim iEmptyTag As Boolean = iXMLR.IsEmptyElement
                        If iXMLR.HasAttributes Then
                            Do While iXMLR.MoveToNextAttribute()
                                ' At this point iAttrValue holds the element name, possibly
                                ' already renamed; this comparison, unlike the renaming, is
                                ' case-sensitive.
                                If iAttrValue = "SyncML" And iXMLR.Name = "xmlns" Then
                                    iXMLW.WriteAttributeString(iXMLR.Name, pXMLNameSpace)
                                Else
                                    iXMLW.WriteAttributeString(iXMLR.Name, iXMLR.Value)
                                End If
                            Loop
                        End If

                        If iEmptyTag Then
                            iXMLW.WriteEndElement()

                            'ChiceElement (Add, Replace, Delete)
                            If iChoiceElement.Length > 0 Then icntChoiceElement -= 1
                            If iVEvent.Length > 0 Then icntVEvent -= 1
                            If icntChoiceElement <= 0 Then iChoiceElement = ""
                            If icntVEvent <= 0 Then iVEvent = ""

                        End If

                    Case XmlNodeType.EndElement
                        iXMLW.WriteEndElement()

                        'ChiceElement (Add, Replace, Delete)
                        If iChoiceElement.Length > 0 Then icntChoiceElement -= 1
                        If iVEvent.Length > 0 Then icntVEvent -= 1
                        If icntChoiceElement <= 0 Then iChoiceElement = ""
                        If icntVEvent <= 0 Then iVEvent = ""

                    Case XmlNodeType.XmlDeclaration
                        'XML Deklaration überlesen

                    Case Else
                        ' As in ConvertXMLSchema, WriteNode advances the reader, and icntDef stops
                        ' the next Read from skipping a node.
                        iXMLW.WriteNode(iXMLR, True)
                        icntDef = True
                End Select
            Loop Until iXMLR.NodeType = XmlNodeType.None
            iXMLR.Close()

            iXMLW.Flush()
            iXMLW.WriteEndDocument()

            'Es wird immer vom Stream-Beginn abgeholt
            iMemoryStream.Position = 0
            ConvertXMLStream = iMemoryStream

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    'Eine Erweiterung um das XML wg. XML-Konvention für Kinder mit Sonderzeichen anzupassen
    Private Class clsSyncTLTextWriter
        Inherits XmlTextWriter

        Public Sub New(ByVal w As System.IO.Stream, ByVal encoding As Encoding)
            MyBase.New(w, encoding)
            ' The declaration is written as soon as the writer exists, so callers must not start
            ' the document again.
            Me.WriteStartDocument()
        End Sub

        'Diese Funktion beseitigt die Fehlermeldung zu "_VEvent"
        Private Function ModifyElementName(ByVal localName As String) As String
            ' Replace removes matching text anywhere in the name. "_VEvent" and "_OpeningTime" go
            ' first, then the choice suffixes, and any name containing one of these substrings
            ' loses it.
            localName = localName.Replace("_VEvent", "")
            localName = localName.Replace("_OpeningTime", "")
            localName = localName.Replace("_Add", "")
            localName = localName.Replace("_Replace", "")
            localName = localName.Replace("_Delete", "")
            localName = localName.Replace("_Map", "")
            Return localName
        End Function
        Public Overrides Sub Close()
            ' Ending the document closes any elements still open before the base class closes the
            ' underlying stream.
            Me.WriteEndDocument()
            MyBase.Close()
        End Sub
        Public Overrides Sub Flush()
            MyBase.Flush()
        End Sub
        Public Overrides Function LookupPrefix(ByVal ns As String) As String
            Return MyBase.LookupPrefix(ns)
        End Function
        Public Overrides Sub WriteBase64(ByVal buffer() As Byte, ByVal index As Integer, ByVal count As Integer)
            MyBase.WriteBase64(buffer, index, count)
        End Sub
        Public Overrides Sub WriteBinHex(ByVal buffer() As Byte, ByVal index As Integer, ByVal count As Integer)
            MyBase.WriteBinHex(buffer, index, count)
        End Sub
        Public Overrides Sub WriteCData(ByVal text As String)
            MyBase.WriteCData(text)
        End Sub
        Public Overrides Sub WriteCharEntity(ByVal ch As Char)
            MyBase.WriteCharEntity(ch)
        End Sub
        Public Overrides Sub WriteChars(ByVal buffer() As Char, ByVal index As Integer, ByVal count As Integer)
            MyBase.WriteChars(buffer, index, count)
        End Sub
        Public Overrides Sub WriteComment(ByVal text As String)
            MyBase.WriteComment(text)
        End Sub
        Public Overrides Sub WriteDocType(ByVal name As String, ByVal pubid As String, ByVal sysid As String, ByVal subset As String)
            MyBase.WriteDocType(name, pubid, sysid, subset)
        End Sub
        Public Overrides Sub WriteEndAttribute()
            MyBase.WriteEndAttribute()
        End Sub
        Public Overrides Sub WriteEndDocument()
            MyBase.WriteEndDocument()
        End Sub
        Public Overrides Sub WriteEndElement()
            MyBase.WriteEndElement()
        End Sub
        Public Overrides Sub WriteEntityRef(ByVal name As String)
            MyBase.WriteEntityRef(name)
        End Sub
        Public Overrides Sub WriteFullEndElement()
            MyBase.WriteFullEndElement()
        End Sub
        Public Overrides Sub WriteName(ByVal name As String)
            MyBase.WriteName(name)
        End Sub
        Public Overrides Sub WriteNmToken(ByVal name As String)
            MyBase.WriteNmToken(name)
        End Sub
        Public Overrides Sub WriteProcessingInstruction(ByVal name As String, ByVal text As String)
            MyBase.WriteProcessingInstruction(name, text)
        End Sub
        Public Overrides Sub WriteQualifiedName(ByVal localName As String, ByVal ns As String)
            MyBase.WriteQualifiedName(localName, ns)
        End Sub
        Public Overrides Sub WriteRaw(ByVal buffer() As Char, ByVal index As Integer, ByVal count As Integer)
            MyBase.WriteRaw(buffer, index, count)
        End Sub
        Public Overrides Sub WriteRaw(ByVal data As String)
            MyBase.WriteRaw(data)
        End Sub
        Public Overrides Sub WriteStartAttribute(ByVal prefix As String, ByVal localName As String, ByVal ns As String)
            MyBase.WriteStartAttribute(prefix, localName, ns)
        End Sub
        Public Overrides Sub WriteStartDocument()
            MyBase.WriteStartDocument()
        End Sub
        Public Overrides Sub WriteStartDocument(ByVal standalone As Boolean)
            MyBase.WriteStartDocument(standalone)
        End Sub
        Public Overrides Sub WriteStartElement(ByVal prefix As String, ByVal localName As String, ByVal ns As String)
            ' The other WriteStartElement overloads of XmlWriter route to this one, so every
            ' element name passes through ModifyElementName.
            MyBase.WriteStartElement(prefix, ModifyElementName(localName), ns)
        End Sub
        Public Overrides Sub WriteString(ByVal text As String)
            MyBase.WriteString(text)
        End Sub
        Public Overrides Sub WriteSurrogateCharEntity(ByVal lowChar As Char, ByVal highChar As Char)
            MyBase.WriteSurrogateCharEntity(lowChar, highChar)
        End Sub
        Public Overrides Sub WriteWhitespace(ByVal ws As String)
            MyBase.WriteWhitespace(ws)
        End Sub

    End Class
End Class
