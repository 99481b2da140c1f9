Imports MODGLCASHPOS

''' <summary>
''' Tests of what GLCashPos shows when it opens and of its Exit button, each test on a folder of its
''' own made by SetSharedValues.
''' </summary>
Public Class OpenWindowTests
    ' Sets the shared values as the menu program does, with sStartupPath at a new folder that
    ' holds parameters\, template\ and temp\.
    Friend Shared Function SetSharedValues() As String
        ' A new GUID in the folder name keeps each test's parameters\datefm.txt and dateto.txt
        ' apart, so one test's saved range is never read by another.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "glcashpos" & Guid.NewGuid().ToString("N"))
        For Each sub1 In {"parameters", "template", "temp"}
            Directory.CreateDirectory(Path.Combine(dir, sub1))
        Next
        sStartupPath = dir
        ' MakeBooks in ShowReportTests reads schema.sql from this folder, the one that holds the
        ' assembly with GLCashPos.
        sComponentPath = Path.GetDirectoryName(GetType(GLCashPos).Assembly.Location)
        sMenudesc = "Cash/Bank Position" : sCompName = "Test Co" : sUserId = "ADMIN"
        sAccess = "1111" : sFormpara = "GL-CASHPOS" : sBranCode = "1"
        Return dir
    End Function

    <Fact>
    Public Sub Open_ShowsSavedRangeCaptionAndPrintOff()
        Dim dir = SetSharedValues()
        File.WriteAllText(Path.Combine(dir, "parameters", "datefm.txt"), "2026-03-01")
        File.WriteAllText(Path.Combine(dir, "parameters", "dateto.txt"), "2026-03-31")
        Using frm As New GLCashPos()
            frm.Show()
            Assert.Equal(New Date(2026, 3, 1), frm.datefm.Value.Date)
            Assert.Equal(New Date(2026, 3, 31), frm.dateto.Value.Date)
            Assert.Equal("Cash/Bank Position @ Test Co (ADMIN) Ver. 1.0.0.0", frm.Text)
            Assert.Equal("GL-CASHPOS", frm.Tag)
            Assert.False(frm.cmdPrnt.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Open_UnreadableDateFileLeavesDate()
        Dim dir = SetSharedValues()
        ' Set before the form opens: when datefm.txt holds no readable date, the test expects the
        ' picker to show mdatefm while dateto still loads from its own file.
        mdatefm = New Date(2025, 7, 4)
        File.WriteAllText(Path.Combine(dir, "parameters", "datefm.txt"), "not a date")
        File.WriteAllText(Path.Combine(dir, "parameters", "dateto.txt"), "2026-03-31")
        Using frm As New GLCashPos()
            frm.Show()
            Assert.Equal(New Date(2025, 7, 4), frm.datefm.Value.Date)
            Assert.Equal(New Date(2026, 3, 31), frm.dateto.Value.Date)
        End Using
    End Sub

    <Fact>
    Public Sub Close_ClosesWindow()
        SetSharedValues()
        ' No Using here, because Exit is expected to dispose the form itself, as the last
        ' assertion checks.
        Dim frm As New GLCashPos()
        frm.Show()
        frm.cmdExt.PerformClick()
        Assert.False(frm.Visible)
        Assert.True(frm.IsDisposed)
    End Sub
End Class
