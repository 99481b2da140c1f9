Imports MODGLCASHPOS

' Does the suite's menu program's part: sets the shared values, then opens the module's form.
' Usage: CashPosExample.exe <SQLite file of the company's books>
Module Program
    <STAThread>
    Sub Main(ByVal args() As String)
        Dim exeDir As String = Path.GetDirectoryName(Application.ExecutablePath)
        For Each folder In {"parameters", "template", "temp"}
            Directory.CreateDirectory(Path.Combine(exeDir, folder))
        Next
        sComponentPath = exeDir
        sStartupPath = exeDir
        sCompName = "Sample Trading Co"
        sUserId = "ADMIN"
        sAccess = "1111"
        sMenudesc = "Cash/Bank Position"
        sBranCode = "1"
        dsnCompType = "SqlServerStandIn"
        dsnCompStr = "Data Source=" & args(0)
        Application.Run(New GLCashPos())
    End Sub
End Module
