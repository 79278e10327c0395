' Each test shows a form on the sample data beside this program, as its own Sub Main would.
Public Class FormsTests

    ''' <summary>
    ''' Returns the texts the list box shows, sorted, so the assertions do not depend on the order
    ''' in which the form added its items; the lookup by name searches only the form's direct child
    ''' controls.
    ''' </summary>
    Private Shared Function Items(ByVal form As Form, ByVal name As String) As String()
        Dim list As ListBox = CType(form.Controls(name), ListBox)
        Return list.Items.Cast(Of Object).Select(Function(item) list.GetItemText(item)).OrderBy(Function(s) s).ToArray()
    End Function

    ' Presses the form's button; a timer closes the modal "Done" box that the click ends with.
    Private Shared Sub Press(ByVal form As Form)
        ' The click does not return until its modal box closes, so this timer ticks on the UI
        ' thread inside the box's message loop and closes every open form except the one under
        ' test.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each other As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToList()
                                        other.Close()
                                    Next
                                End Sub
        closer.Start()
        CType(form.Controls("btnAck"), Button).PerformClick()
        ' Stopping the timer after the click returns keeps later ticks from closing forms that
        ' another step opens.
        closer.Stop()
    End Sub

    <Fact>
    Public Sub BothFormsListTheSampleFileNames()
        For Each form As Form In {New Ack400Net.Form1(), New Warn300Net.Form1()}
            form.Show()
            Assert.Equal({"a.X12", "b.X12"}, Items(form, "lbEdiFiles"))
            Assert.Equal({"810.sef", "850.sef"}, Items(form, "lbSefFiles"))
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub AcknowledgeSavesA997ForEachInterchange()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory & "AckFiles/"
        ' Emptying the output folder first means the files read below can only have been written
        ' by this press.
        Array.ForEach(Directory.GetFiles(dir), AddressOf File.Delete)
        Using form As New Ack400Net.Form1()
            form.Show()
            Press(form)
        End Using
        ' The ISA and GS dates and times depend on when the test runs, so they are matched only by
        ' digit counts; the rest of the 997 must match exactly.
        Assert.Matches("^ISA\*00\* {10}\*00\* {10}\*ZZ\*10 {13}\*ZZ\*1010 {11}\*\d{6}\*\d{4}\*U\*00401\*000000001\*0\*P\*>~" &
                       "GS\*FA\*10\*1010\*\d{8}\*\d{4}\*1\*X\*004010~ST\*997\*0001~AK1\*PO\*1~AK2\*850\*0001~AK5\*A~" &
                       "AK9\*A\*1\*1\*1~SE\*6\*0001~GE\*1\*1~IEA\*1\*000000001~$", File.ReadAllText(dir & "997_a.X12"))
        ' Too long (5) and unknown code (7) values, SE02 unlike ST02 (3) and GE02 unlike GS06 (4).
        Assert.EndsWith("*2*X*004010~ST*997*0001~AK1*IN*2~AK2*810*0001~AK3*BIG*2**8~AK4*2*76*5*INV-2026-12-01-000000042~" &
                        "AK3*N1*3**8~AK4*1*98*7*ZZ~AK5*R*5*3~AK9*R*1*1*0*4~SE*10*0001~GE*1*2~IEA*1*000000002~", File.ReadAllText(dir & "997_b.X12"))
    End Sub

    <Fact>
    Public Sub StartListsEveryWarning()
        Using form As New Warn300Net.Form1()
            form.Show()
            Press(form)
            ' The expected text is built from the segment id, the element's position padded to two
            ' digits and the element id, so N1's first element with id 98 reads "N101 (98)".
            Assert.Equal({"N101 (98): unknown code value ""ZZ"""}, Items(form, "lbWarnings"))
        End Using
    End Sub
End Class
