' Stand-in for the EDI library (Edidev.FrameworkEDI) that the two forms call and that can't be had here.
' It holds only what the forms use: it reads SEF schemas and X12 interchanges, checks each segment
' against the loaded schemas when the cursor first reaches it, and saves a 997 acknowledgment.

Public Enum DocumentCursorTypeConstants
    DOCUMENT_CURSOR_TYPE_ON_DEMAND
    edicDocumentFullCursor
End Enum

Public Enum SchemasOptionIDConstants
    SCHEMAS_OPTION_VALIDATION_LEVEL
    SCHEMAS_OPTION_ALLOW_EDI_SELF_DESCRIBING
    seoOptionDataSegmentsReferenceAllowPartialMatch
    seoOptionUnknownCodeValueSeverity
End Enum

Public Enum SchemasOptionValueConstants
    SCHEMAS_OPTION_BOOLEAN_TRUE = 1
    SCHEMAS_OPTION_VALIDATION_LEVEL_RELAXED = 2
End Enum

Public Enum SchemasOptionValuesConstants
    seoOptionUnknownAsWarning = 1
End Enum

Public Enum SchemaTypeIDConstants
    edicSchemaTypeSef
End Enum

Public Enum AcknowledgmentOptionIDConstants
    ACK_OPTION_CONTROL_NUMBERS_MATCH_ENA
End Enum

Public Enum AcknowledgmentOptionConstants
    ACK_OPTION_CONTROL_NUMBERS_MATCH_ENABLED_ALL = 1
End Enum

Public Enum AcknowledgmentPropertyIDConstants
    ACK_PROPERTY_DEFAULT_SENDER_ID
    ACK_PROPERTY_DEFAULT_RECEIVER_ID
    ACK_PROPERTY_DEFAULT_TRANSACTION_SET_CONTROL_NUMBER
End Enum

' The X12 AK403 code for a value that is too long.
Public Enum ediSyntaxError
    EDI_SYNTAX_ERROR_TOO_LONG = 5
End Enum

' Option and property values by id; an id never set reads as its type's default.
Public Class Settings(Of TKey, TValue)
    Private ReadOnly Values As New Dictionary(Of TKey, TValue)

    Default Public Property Item(ByVal id As TKey) As TValue
        Get
            Dim value As TValue
            Values.TryGetValue(id, value)
            Return value
        End Get
        Set(ByVal value As TValue)
            Values(id) = value
        End Set
    End Property
End Class

Public Class ediSchemas
    Public Property EnableStandardReference As Boolean = True
    Public ReadOnly Property [Option] As New Settings(Of SchemasOptionIDConstants, Integer)
    ' Element ids by segment id and position, maximum lengths and code lists by element id.
    Friend Segs As New Dictionary(Of String, List(Of String))
    Friend MaxLengths As New Dictionary(Of String, Integer)
    Friend Codes As New Dictionary(Of String, String())

    ' Reads the .SEGS, .ELMS and .CODES sections of a SEF file, adding to what is already loaded.
    Friend Sub Load(ByVal path As String)
        Dim section As String = ""
        For Each line As String In File.ReadAllLines(path)
            Dim eq As Integer = line.IndexOf("="c)
            If line.StartsWith(".") Then
                section = line.Trim().ToUpper()
            ElseIf eq > 0 Then
                Dim id As String = line.Substring(0, eq), value As String = line.Substring(eq + 1)
                Select Case section
                    Case ".SEGS"
                        Segs(id) = value.Split("["c).Skip(1).Select(Function(e) e.Split(","c, "]"c)(0)).ToList()
                    Case ".ELMS"
                        MaxLengths(id) = CInt(value.Split(","c)(2))
                    Case ".CODES"
                        Codes(id) = value.Split(","c)
                End Select
            End If
        Next
    End Sub

    Public Sub Dispose()
        Segs.Clear()
        MaxLengths.Clear()
        Codes.Clear()
    End Sub
End Class

Public Class ediDocument
    Public Property CursorType As DocumentCursorTypeConstants
    Private ReadOnly Schemas As New ediSchemas
    Private ReadOnly Ack As New ediAcknowledgment
    Private Warnings As New List(Of ediWarning)
    Private Segments As New List(Of String())
    ' How many segments the cursor has reached, and so checked.
    Private Reached As Integer

    Public Function GetSchemas() As ediSchemas
        Return Schemas
    End Function

    Public Function GetAcknowledgment() As ediAcknowledgment
        Return Ack
    End Function

    Public Function GetWarnings() As ediWarnings
        Return New ediWarnings(Warnings)
    End Function

    ''' <summary>
    ''' The type argument is ignored here and every file is read as an SEF file, whereas the library
    ''' uses it to choose the schema format it parses.
    ''' </summary>
    Public Sub LoadSchema(ByVal path As String, Optional ByVal type As SchemaTypeIDConstants = SchemaTypeIDConstants.edicSchemaTypeSef)
        Schemas.Load(path)
    End Sub

    ' The ISA segment's 4th character separates elements and its 106th ends segments.
    Public Sub LoadEdi(ByVal path As String)
        Dim text As String = File.ReadAllText(path).Replace(vbCr, "").Replace(vbLf, "")
        Segments = text.Split(text(105)).Where(Function(s) s.Trim() <> "").Select(Function(s) s.Trim().Split(text(3))).ToList()
        Warnings = New List(Of ediWarning)
        Ack.Clear()
        Reached = 0
    End Sub

    Public Function FirstDataSegment() As ediDataSegment
        Return Segment(0)
    End Function

    Friend Function Segment(ByVal index As Integer) As ediDataSegment
        If index >= Segments.Count Then Return Nothing
        If index = Reached Then
            Check(Segments(index))
            Reached += 1
        End If
        Return New ediDataSegment(Me, index)
    End Function

    ' Checks each element of a segment that a loaded schema defines, then hands the segment and its
    ' element errors (AK4 position, element id, code and value) to the acknowledgment.
    Private Sub Check(ByVal elements As String())
        Dim errors As New List(Of String)
        Dim ids As List(Of String) = Nothing
        If Schemas.Segs.TryGetValue(elements(0), ids) Then
            For n As Integer = 1 To Math.Min(ids.Count, elements.Length - 1)
                Dim id As String = ids(n - 1), value As String = elements(n)
                Dim max As Integer, codes As String() = Nothing
                If value = "" Then Continue For
                ' A value longer than its element's maximum is error number 13209.
                If Schemas.MaxLengths.TryGetValue(id, max) AndAlso value.Length > max Then
                    errors.Add(n & "*" & id & "*" & Ack.ErrorCodes(13209) & "*" & value)
                End If
                If Schemas.Codes.TryGetValue(id, codes) AndAlso Array.IndexOf(codes, value) < 0 Then
                    If Schemas.Option(SchemasOptionIDConstants.seoOptionUnknownCodeValueSeverity) = SchemasOptionValuesConstants.seoOptionUnknownAsWarning Then
                        Warnings.Add(New ediWarning(String.Format("{0}{1:00} ({2}): unknown code value ""{3}""", elements(0), n, id, value)))
                    Else
                        ' AK403 code 7: invalid code value.
                        errors.Add(n & "*" & id & "*7*" & value)
                    End If
                End If
            Next
        End If
        Ack.Record(elements, errors)
    End Sub

    Public Sub Dispose()
        Segments.Clear()
        Warnings = Nothing
        Schemas.Dispose()
    End Sub
End Class

Public Class ediDataSegment
    Private ReadOnly Document As ediDocument
    Private ReadOnly Index As Integer

    Friend Sub New(ByVal document As ediDocument, ByVal index As Integer)
        Me.Document = document
        Me.Index = index
    End Sub

    Public Function [Next]() As ediDataSegment
        Return Document.Segment(Index + 1)
    End Function
End Class

Public Class ediAcknowledgment
    Public Property EnableFunctionalAcknowledgment As Boolean
    Public ReadOnly Property [Option] As New Settings(Of AcknowledgmentOptionIDConstants, Integer)
    Public ReadOnly Property [Property] As New Settings(Of AcknowledgmentPropertyIDConstants, String)
    ' AK403 codes by error number.
    Friend ReadOnly ErrorCodes As New Dictionary(Of Integer, Integer) From {{13209, ediSyntaxError.EDI_SYNTAX_ERROR_TOO_LONG}}

    ' What the interchange read so far gives: its ISA and first GS, the AK1 to AK9 lines of each
    ' finished group, and of the open group and transaction set.
    Private Isa, FirstGs, Gs, St As String()
    Private ReadOnly Groups As New List(Of List(Of String))
    Private Group, SetLines, SetCodes As List(Of String)
    Private Position, Received, Accepted As Integer

    Public Sub MapDataElementLevelError(ByVal number As Integer, ByVal code As ediSyntaxError)
        ErrorCodes(number) = code
    End Sub

    Friend Sub Clear()
        Isa = Nothing
        FirstGs = Nothing
        Groups.Clear()
    End Sub

    Private ReadOnly Property ControlNumbersMatch As Boolean
        Get
            Return [Option](AcknowledgmentOptionIDConstants.ACK_OPTION_CONTROL_NUMBERS_MATCH_ENA) = AcknowledgmentOptionConstants.ACK_OPTION_CONTROL_NUMBERS_MATCH_ENABLED_ALL
        End Get
    End Property

    Friend Sub Record(ByVal e As String(), ByVal errors As List(Of String))
        Position += 1
        Select Case e(0)
            Case "ISA"
                Isa = e
            Case "GS"
                If FirstGs Is Nothing Then FirstGs = e
                Gs = e
                Group = New List(Of String) From {"AK1*" & e(1) & "*" & e(6)}
                Received = 0
                Accepted = 0
            Case "ST"
                St = e
                Position = 1
                SetLines = New List(Of String)
                SetCodes = New List(Of String)
        End Select
        If errors.Count > 0 Then
            SetLines.Add("AK3*" & e(0) & "*" & Position & "**8")
            SetLines.AddRange(errors.Select(Function(x) "AK4*" & x))
            If Not SetCodes.Contains("5") Then SetCodes.Add("5")
        End If
        Select Case e(0)
            Case "SE"
                If ControlNumbersMatch AndAlso e(2) <> St(2) Then SetCodes.Add("3")
                Group.Add("AK2*" & St(1) & "*" & St(2))
                Group.AddRange(SetLines)
                Group.Add(If(SetCodes.Count = 0, "AK5*A", "AK5*R*" & String.Join("*", SetCodes)))
                Received += 1
                If SetCodes.Count = 0 Then Accepted += 1
            Case "GE"
                Dim status As String = If(Accepted = Received, "A", If(Accepted = 0, "R", "P"))
                Dim code As String = ""
                If ControlNumbersMatch AndAlso e(2) <> Gs(6) Then
                    status = "R"
                    code = "*4"
                End If
                Group.Add("AK9*" & status & "*" & e(1) & "*" & Received & "*" & Accepted & code)
                Groups.Add(Group)
        End Select
    End Sub

    ' Writes one interchange with a 997 for each functional group read.
    Public Sub Save(ByVal path As String)
        If Not EnableFunctionalAcknowledgment Then Return
        Dim sender As String = [Property](AcknowledgmentPropertyIDConstants.ACK_PROPERTY_DEFAULT_SENDER_ID)
        Dim receiver As String = [Property](AcknowledgmentPropertyIDConstants.ACK_PROPERTY_DEFAULT_RECEIVER_ID)
        Dim number As Integer = CInt([Property](AcknowledgmentPropertyIDConstants.ACK_PROPERTY_DEFAULT_TRANSACTION_SET_CONTROL_NUMBER))
        Dim lines As New List(Of String) From {
            "ISA*00*" & Space(10) & "*00*" & Space(10) & "*ZZ*" & sender.PadRight(15) & "*ZZ*" & receiver.PadRight(15) & "*" & Now.ToString("yyMMdd*HHmm") & "*U*" & Isa(12) & "*" & Isa(13) & "*0*P*" & Isa(16),
            "GS*FA*" & sender & "*" & receiver & "*" & Now.ToString("yyyyMMdd*HHmm") & "*" & FirstGs(6) & "*X*" & FirstGs(8)}
        For Each body As List(Of String) In Groups
            Dim control As String = number.ToString("0000")
            number += 1
            lines.Add("ST*997*" & control)
            lines.AddRange(body)
            lines.Add("SE*" & (body.Count + 2) & "*" & control)
        Next
        lines.Add("GE*" & Groups.Count & "*" & FirstGs(6))
        lines.Add("IEA*1*" & Isa(13))
        File.WriteAllText(path, String.Join("~", lines) & "~")
    End Sub

    Public Sub Dispose()
        Clear()
    End Sub
End Class

Public Class ediWarnings
    Private Items As List(Of ediWarning)

    Friend Sub New(ByVal items As List(Of ediWarning))
        Me.Items = items
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    ' Counted from 1.
    Public Function Warning(ByVal index As Integer) As ediWarning
        Return Items(index - 1)
    End Function

    Public Sub Dispose()
        Items = Nothing
    End Sub
End Class

Public Class ediWarning
    Public Property Description As String

    Friend Sub New(ByVal description As String)
        Me.Description = description
    End Sub

    Public Sub Dispose()
        Description = Nothing
    End Sub
End Class
