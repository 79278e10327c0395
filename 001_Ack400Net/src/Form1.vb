' Produces 997 functional acknowledgments for a batch of X12 files using the Edidev FrameworkEDI
' library. On load, the form fills two list boxes with the .sef schema files in "sefs" and the
' .X12 files in "files" under the application base directory, and keeps that base path in sPath.
' Clicking the button loads every listed schema into one document and sets up a single
' acknowledgment object. It then loads each EDI file, reads all its segments, and saves the
' acknowledgment to "AckFiles".
Imports System.IO

Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim sPath As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnAck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAck.Click

        Dim i As Int32
        Dim Cnt As Integer
        Dim SefCnt As Integer

        Dim seg As Edidev.FrameworkEDI.ediDataSegment
        Dim sAckFile As String
        Dim sSefFile As String
        Dim sEdiFile As String

        Dim ediDoc As Edidev.FrameworkEDI.ediDocument
        Dim sch As Edidev.FrameworkEDI.ediSchemas
        Dim Ack As Edidev.FrameworkEDI.ediAcknowledgment

        ediDoc = New Edidev.FrameworkEDI.ediDocument
        ' With the on-demand cursor, segments are read as they are traversed, so the segment loop
        ' further down is what processes each file before its acknowledgment is saved.
        ediDoc.CursorType = Edidev.FrameworkEDI.DocumentCursorTypeConstants.DOCUMENT_CURSOR_TYPE_ON_DEMAND
        sch = ediDoc.GetSchemas
        sch.EnableStandardReference = False
        sch.Option(Edidev.FrameworkEDI.SchemasOptionIDConstants.SCHEMAS_OPTION_VALIDATION_LEVEL) = Edidev.FrameworkEDI.SchemasOptionValueConstants.SCHEMAS_OPTION_VALIDATION_LEVEL_RELAXED
        sch.Option(Edidev.FrameworkEDI.SchemasOptionIDConstants.SCHEMAS_OPTION_ALLOW_EDI_SELF_DESCRIBING) = Edidev.FrameworkEDI.SchemasOptionValueConstants.SCHEMAS_OPTION_BOOLEAN_TRUE

        'LoadSef
        SefCnt = lbSefFiles.Items.Count - 1
        ' All schemas must be loaded before any EDI file. Selecting each item shows progress, and
        ' DoEvents lets the list repaint during the loop.
        For i = 0 To SefCnt
            lbSefFiles.SelectedIndex = i
            lbSefFiles.Select()

            sSefFile = lbSefFiles.GetItemText(lbSefFiles.Items(i))

            ediDoc.LoadSchema(sPath & "sefs\" & sSefFile)
            System.Windows.Forms.Application.DoEvents()
        Next

        ' One acknowledgment object serves every file, so these options apply to each saved 997.
        Ack = ediDoc.GetAcknowledgment
        Ack.Option(Edidev.FrameworkEDI.AcknowledgmentOptionIDConstants.ACK_OPTION_CONTROL_NUMBERS_MATCH_ENA) = Edidev.FrameworkEDI.AcknowledgmentOptionConstants.ACK_OPTION_CONTROL_NUMBERS_MATCH_ENABLED_ALL
        Ack.Property(Edidev.FrameworkEDI.AcknowledgmentPropertyIDConstants.ACK_PROPERTY_DEFAULT_RECEIVER_ID) = "1010"
        Ack.Property(Edidev.FrameworkEDI.AcknowledgmentPropertyIDConstants.ACK_PROPERTY_DEFAULT_SENDER_ID) = "10"
        Ack.Property(Edidev.FrameworkEDI.AcknowledgmentPropertyIDConstants.ACK_PROPERTY_DEFAULT_TRANSACTION_SET_CONTROL_NUMBER) = "1"
        Ack.EnableFunctionalAcknowledgment = True
        Ack.MapDataElementLevelError(13209, Edidev.FrameworkEDI.ediSyntaxError.EDI_SYNTAX_ERROR_TOO_LONG)


        ' Count - 1 is the last index; an empty list gives 0 To -1, so the loop body never runs.
        Cnt = lbEdiFiles.Items.Count - 1
        For i = 0 To Cnt
            lbEdiFiles.SelectedIndex = i
            lbEdiFiles.Select()

            sEdiFile = lbEdiFiles.GetItemText(lbEdiFiles.Items(i))

            ediDoc.LoadEdi(sPath & "files\" & sEdiFile)

            seg = ediDoc.FirstDataSegment
            While Not seg Is Nothing
                seg = seg.Next()
            End While

            ' For example, "PO.X12" is saved as "997_PO.X12".
            sAckFile = "997_" & sEdiFile

            Ack.Save(sPath & "AckFiles\" & sAckFile)
            System.Windows.Forms.Application.DoEvents()

        Next i

        MessageBox.Show("Done")

        Ack.Dispose()
        sch.Dispose()
        ediDoc.Dispose()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim diSef As DirectoryInfo
        Dim diEdi As DirectoryInfo

        ' BaseDirectory ends with a path separator, which is why folder names are appended without
        ' one.
        sPath = AppDomain.CurrentDomain.BaseDirectory

        diSef = New DirectoryInfo(sPath & "sefs")
        diEdi = New DirectoryInfo(sPath & "files")

        ' DisplayMember "Name" makes GetItemText return the bare file name of each FileInfo, which
        ' the click handler joins to its folder path.
        lbEdiFiles.DisplayMember = "Name"
        lbSefFiles.DisplayMember = "Name"
        lbEdiFiles.DataSource = diEdi.GetFiles("*.X12")
        lbSefFiles.DataSource = diSef.GetFiles("*.sef")


    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1())
    End Sub

End Class
