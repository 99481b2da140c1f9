Imports System.Reflection
Imports MODGLCASHPOS

Public Class ToolbarTests
    ' Enter in the from-date picker is taken as Tab and goes no further. (The Tab that SendKeys
    ' queues reaches only the active window, which Xvfb without a window manager never names.)
    <Fact>
    Public Sub Enter_InDatePickerIsTakenAsTab()
        OpenWindowTests.SetSharedValues()
        Using frm As New GLCashPos()
            frm.Show()
            frm.datefm.Focus()
            Dim msg = Message.Create(frm.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
            Dim processCmdKey = GetType(GLCashPos).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Same(frm.datefm, frm.ActiveControl)
            Assert.True(processCmdKey.Invoke(frm, New Object() {msg, Keys.Enter}))
        End Using
    End Sub

    ' After Show, Print opens the viewer's print dialog, which Mono's WebBrowser does not implement.
    <Fact>
    Public Sub Print_OpensViewersPrintDialog()
        ShowReportTests.MakeBooks(OpenWindowTests.SetSharedValues(), "")
        Using frm As New GLCashPos()
            frm.Show()
            frm.cmdShowReport.PerformClick()
            Assert.Throws(Of NotImplementedException)(Sub() frm.cmdPrnt.PerformClick())
        End Using
    End Sub

    ' XLS after Show: the save dialog, accepted on its offered name in the test's folder, where that
    ' file exists, and its prompt to overwrite it, accepted too; the report's rows as an HTML table
    ' then replace the file, and a message says that it was created. (Each dialog is accepted after
    ' the tick returns, so the timer goes on ticking in the dialog's own loop.)
    <Fact>
    Public Sub Xls_ReplacesChosenFileWithReportAndSaysSo()
        Dim dir = OpenWindowTests.SetSharedValues()
        ShowReportTests.MakeBooks(dir, "")
        File.WriteAllText(Path.Combine(dir, "Excel1.xls"), "old")
        Dim shown As New List(Of String)
        Using frm As New GLCashPos()
            frm.Show()
            frm.cmdShowReport.PerformClick()
            Dim accept As New Timer With {.Interval = 200}
            AddHandler accept.Tick, Sub()
                                        Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot frm)
                                        If dialog Is Nothing Then Exit Sub
                                        shown.Add(dialog.GetType().Name)
                                        ' The full path, as Mono's dialog opens in the folder it last saved to.
                                        dialog.Controls.OfType(Of ComboBox).Where(Function(c) c.Text = "Excel1.xls").ToList().ForEach(Sub(c) c.Text = Path.Combine(dir, c.Text))
                                        frm.BeginInvoke(New Action(AddressOf dialog.AcceptButton.PerformClick))
                                    End Sub
            accept.Start()
            frm.cmdXLS.PerformClick()
            accept.Stop()
        End Using
        Assert.Equal({"DialogForm", "MessageBoxForm", "MessageBoxForm"}, shown)
        Dim xls = File.ReadAllText(Path.Combine(dir, "Excel1.xls"))
        Assert.StartsWith("<table border=1><tr><td colspan=4>Test Co</td></tr>", xls)
        Assert.Contains("<tr><td colspan=1></td><td colspan=1></td><td colspan=1>Closing Balances</td><td colspan=1>00</td></tr></table>", xls)
    End Sub
End Class
