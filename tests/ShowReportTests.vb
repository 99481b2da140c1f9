Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports iTextSharp.text.pdf
Imports MODGLCASHPOS

Public Class ShowReportTests
    ' Branch 1 books for the range 01-Mar-2026 to 31-Mar-2026: cash 1001 and bank 1002 (ctrldetl 2)
    ' and income 4001, with postings before, on the from-date, inside and after the range, a
    ' cancelled one, one of branch 2, a transfer between the two accounts and two HMREC lines on
    ' one day; a receipt and a payment have no remarks.
    Private Const Rows As String =
        "insert into glaccts values (1,1001,'Cash In Hand','CASH',2,5000,0),(1,1002,'City Bank','BANKS',2,20000,0)," &
        "(1,4001,'Sales','INCOME',2,0,0),(2,1001,'Cash In Hand','CASH',2,999,0);" &
        "insert into gltran values (1,'CR','1','2026-02-10',1001,'D',1,1000,'Feb sales',0)," &
        "(1,'CP','2','2026-02-20',1002,'C',-1,3000,'Feb rent',0)," &
        "(1,'CR','3','2026-03-01',1001,'D',1,700,'Sales on from-date',0)," &
        "(1,'CR','3','2026-03-01',4001,'C',-1,700,'Sales on from-date',0)," &
        "(1,'CP','4','2026-03-15',1001,'C',-1,250.6,null,0)," &
        "(1,'BR','5','2026-03-20',1002,'D',1,4000,null,0)," &
        "(1,'CP','6','2026-04-02',1001,'C',-1,100,'After range',0)," &
        "(1,'CR','7','2026-03-10',1001,'D',1,900,'Cancelled',1)," &
        "(2,'CR','8','2026-03-10',1001,'D',1,555,'Other branch',0);" &
        "insert into gltranlink values (1,'TR','9','2026-02-25',1001,400,'Bank withdrawal',1002,400,'Bank withdrawal',0)," &
        "(1,'TR','10','2026-03-12',1002,1500,'Cash deposited',1001,1500,'Cash deposited',0)," &
        "(1,'HMREC','11','2026-03-25',1001,200.25,'Daily takings',4001,200.25,'Daily takings',0)," &
        "(1,'HMREC','12','2026-03-25',1001,300.25,'Daily takings',4001,300.25,'Daily takings',0);"

    ' Makes a database from schema.sql and the rows, and points the module's connection at it.
    Friend Shared Sub MakeBooks(ByVal dir As String, ByVal sql As String)
        dsnCompType = "SqlServerStandIn"
        dsnCompStr = "Data Source=" & Path.Combine(dir, "company.db")
        Using conn As DbConnection = DbProviderFactories.GetFactory(dsnCompType).CreateConnection()
            conn.ConnectionString = dsnCompStr
            conn.Open()
            Dim cmd = conn.CreateCommand()
            cmd.CommandText = File.ReadAllText(Path.Combine(sComponentPath, "schema.sql")) & sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' The strings that the report's first page draws, in the order drawn.
    Friend Shared Function PdfStrings(ByVal dir As String) As List(Of String)
        Dim pdf = Directory.GetFiles(Path.Combine(dir, "template"), "CashBankPosition*.PDF").Single()
        Dim reader As New PdfReader(pdf)
        Dim content = Text.Encoding.GetEncoding(1252).GetString(reader.GetPageContent(1))
        reader.Close()
        Return Regex.Matches(content, "\((.*?)\)\s*Tj").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    ' The strings that follow the label, up to the given count.
    Private Shared Function After(ByVal texts As List(Of String), ByVal label As String, ByVal count As Integer) As String()
        Return texts.Skip(texts.IndexOf(label) + 1).Take(count).ToArray()
    End Function

    <Fact>
    Public Sub Show_WritesPositionOfCashAndBank()
        Dim dir = OpenWindowTests.SetSharedValues()
        MakeBooks(dir, Rows)
        Using frm As New GLCashPos()
            frm.Show()
            frm.datefm.Value = New Date(2026, 3, 1)
            frm.dateto.Value = New Date(2026, 3, 31)
            frm.cmdShowReport.PerformClick()
            Assert.True(frm.cmdPrnt.Enabled)
        End Using
        Assert.Equal("2026-03-01", File.ReadAllText(Path.Combine(dir, "parameters", "datefm.txt")))
        Assert.Equal("2026-03-31", File.ReadAllText(Path.Combine(dir, "parameters", "dateto.txt")))
        Assert.Single(Directory.GetFiles(Path.Combine(dir, "temp"), "temp*.pdf"))
        Dim texts = PdfStrings(dir)
        Assert.Equal({"Cash_In_Hand", "City_Bank", "Total"}, After(texts, "Particulars", 3))
        Assert.Equal({"6,400", "16,600", "23,000"}, After(texts, "OPENING", 3))
        ' Receipts: the from-date's sale, the two HMREC lines as one, the transfer into the bank
        ' and the cheque, by account and date.
        Assert.Equal({"1", "CR3", "Sales on from-date", "700", "0", "700",
                      "2", "HMRECReceipts", "Daily takings", "501", "0", "501",
                      "3", "TR10", "Cash deposited", "0", "1,500", "1,500",
                      "4", "BR5", "0", "4,000", "4,000"}, After(texts, "RECEIPTS", 23))
        Assert.Equal({"1,201", "5,500", "6,701"}, After(texts, "Total Receipts", 3))
        Assert.Equal({"01", "TR10", "Cash deposited", "1,500", "0", "1,500",
                      "02", "CP4", "251", "0", "251"}, After(texts, "PAYMENTS", 11))
        Assert.Equal({"1,751", "00", "1,751"}, After(texts, "Total Payments", 3))
        ' Closing = opening + receipts - payments: 6400 + 1200.5 - 1750.6 and 16600 + 5500 - 0.
        Assert.Equal({"5,850", "22,100", "27,950"}, After(texts, "Closing Balances", 3))
    End Sub

    ' A range that can't be saved is passed over, and the report is still built.
    <Fact>
    Public Sub Show_UnsavableRangeStillBuildsReport()
        Dim dir = OpenWindowTests.SetSharedValues()
        MakeBooks(dir, Rows)
        Directory.Delete(Path.Combine(dir, "parameters"))
        Using frm As New GLCashPos()
            frm.Show()
            frm.datefm.Value = New Date(2026, 3, 1)
            frm.cmdShowReport.PerformClick()
            Assert.True(frm.cmdPrnt.Enabled)
        End Using
        Assert.Equal({"6,400", "16,600", "23,000"}, After(PdfStrings(dir), "OPENING", 3))
    End Sub
End Class
