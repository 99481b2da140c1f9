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

    ' XLS: the save dialog, accepted on its offered name in the current folder, writes the viewer's
    ' document text (empty in Mono's WebBrowser) to that file, then says that it was created.
    <Fact>
    Public Sub Xls_WritesChosenFileAndSaysSo()
        Dim dir = OpenWindowTests.SetSharedValues()
        Environment.CurrentDirectory = dir
        Dim shown As New List(Of String)
        Using frm As New GLCashPos()
            frm.Show()
            Dim accept As New Timer With {.Interval = 200}
            AddHandler accept.Tick, Sub()
                                        Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot frm)
                                        If dialog Is Nothing Then Exit Sub
                                        shown.Add(dialog.GetType().Name)
                                        dialog.AcceptButton.PerformClick()
                                    End Sub
            accept.Start()
            frm.cmdXLS.PerformClick()
            accept.Stop()
        End Using
        Assert.Equal({"DialogForm", "MessageBoxForm"}, shown)
        Assert.True(File.Exists(Path.Combine(dir, "Excel1.xls")))
    End Sub
End Class
