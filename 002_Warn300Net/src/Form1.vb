' Lists the .sef schema files and .X12 EDI files found in folders beside the executable, then
' validates each EDI file and lists its warnings. Form1_Load sets sPath and fills both list boxes.
' btnAck_Click depends on both: it loads every listed schema into one document, then loads each
' EDI file in turn and appends that file's warning descriptions to lbWarnings.
Imports Edidev.FrameworkEDI


Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Base directory set in Form1_Load; file paths are built by appending "sefs\" or "files\" to
    ''' it.
    ''' </summary>
    Dim sPath As String
    <STAThread()> Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Private Sub btnAck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAck.Click


        Dim nFileCounter, nSefCounter As Integer
        Dim ediDoc As New ediDocument
        ediDoc.CursorType = DocumentCursorTypeConstants.edicDocumentFullCursor

        Dim ediSef As ediSchemas
        ediSef = ediDoc.GetSchemas
        ediSef.EnableStandardReference = False

        ediSef.Option(SchemasOptionIDConstants.seoOptionDataSegmentsReferenceAllowPartialMatch) = 1
        ' Unknown code values are reported through GetWarnings rather than being treated more
        ' severely.
        ediSef.Option(SchemasOptionIDConstants.seoOptionUnknownCodeValueSeverity) = SchemasOptionValuesConstants.seoOptionUnknownAsWarning

        ' Count minus one gives the last index, so an empty list box makes the loop run zero
        ' times.
        Dim nSchemas As Integer = lbSefFiles.Items.Count - 1

        For nSefCounter = 0 To nSchemas

            lbSefFiles.SelectedIndex = nSefCounter
            lbSefFiles.Select()

            Dim sSefName As String = lbSefFiles.GetItemText(lbSefFiles.Items(nSefCounter))

            ' Every schema is loaded into the same ediDoc before any EDI file, so each file is
            ' checked against all of them.
            ediDoc.LoadSchema(sPath & "sefs\" & sSefName, SchemaTypeIDConstants.edicSchemaTypeSef)
            Application.DoEvents()

        Next


        Dim nFiles As Integer = lbEdiFiles.Items.Count - 1

        Dim w As ediWarning

        For nFileCounter = 0 To nFiles

            Dim sEdiFile As String

            lbEdiFiles.SelectedIndex = nFileCounter
            lbEdiFiles.Select()

            sEdiFile = lbEdiFiles.GetItemText(lbEdiFiles.Items(nFileCounter))
            ediDoc.LoadEdi(sPath & "files\" & sEdiFile)

            Dim seg As ediDataSegment
            ' moving through all segments - only to load cached data
            seg = ediDoc.FirstDataSegment
            Do While Not seg Is Nothing
                seg = seg.Next()
            Loop

            ' warnings
            Dim ws As ediWarnings
            ws = ediDoc.GetWarnings
            If ws.Count > 0 Then
                Dim i As Integer
                ' The warnings collection is indexed from 1 to Count.
                For i = 1 To ws.Count
                    w = ws.Warning(i)
                    lbWarnings.Items.Add(w.Description)
                Next
            End If
            ws.Dispose()
            Application.DoEvents()
        Next

        MessageBox.Show("Done")

        ' w holds only the last warning fetched, and stays Nothing if no file produced a warning.
        If Not w Is Nothing Then
            w.Dispose()
        End If
        ediSef.Dispose()
        ediDoc.Dispose()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        sPath = AppDomain.CurrentDomain.BaseDirectory
        Dim diSef As New System.IO.DirectoryInfo(sPath & "sefs")
        Dim diEdi As New System.IO.DirectoryInfo(sPath & "files")

        lbEdiFiles.DisplayMember = "Name"
        lbSefFiles.DisplayMember = "Name"
        ' Binding FileInfo arrays with DisplayMember "Name" makes GetItemText return the bare file
        ' name.
        lbEdiFiles.DataSource = diEdi.GetFiles("*.X12")
        lbSefFiles.DataSource = diSef.GetFiles("*.sef")
    End Sub
End Class
