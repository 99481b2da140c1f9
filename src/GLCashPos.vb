' Builds a cash and bank position report for one branch and date range: opening balances, each
' receipt and payment, section totals and closing balances, with one amount column per cash or
' bank account. The show-report handler stores the chosen dates, runs five SQL queries through
' getdataseq, fills one iTextSharp table, writes it to a timestamped PDF and shows that file in
' the embedded browser. While doing so it copies every table cell into an HTML table held in
' xlsText, which the XLS button later saves as an .xls file, and the print button prints what the
' browser shows. A report must therefore be built before print or XLS export have anything to work
' on, and the print button stays disabled until then.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports iTextSharp.text.html.simpleparser
Imports System.IO
Public Class GLCashPos
    ''' <summary>
    ''' Guard for Load: 0 until the first Load has done its setup, then 1, so any later Load event
    ''' returns at once.
    ''' </summary>
    Dim ActiInit As Integer = 0
    Private misErrors As VariantType
    ''' <summary>
    ''' mQuery is rebuilt from scratch for each of the report's five queries, just before its
    ''' getdataseq call.
    ''' </summary>
    Dim mQuery As String, sErrMessage As String
    ''' <summary>
    ''' Set in Load from the first four characters of sAccess.
    ''' </summary>
    Dim AlowAdd As Boolean, AlowEdt As Boolean, AlowDel As Boolean, AlowPrnt As Boolean
    Dim dtTable As DataTable
    ''' <summary>
    ''' HTML copy of the last report built; cleared at the start of each build, filled once the PDF
    ''' table is complete, and read by cmdXLS_Click.
    ''' </summary>
    Dim xlsText As New System.Text.StringBuilder
    ''' <summary>
    ''' Turns Enter into Tab for text boxes, combo boxes and date pickers so the user can move from
    ''' field to field with Enter; every other key and control goes to the base handler unchanged.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The key comes from the message's WParam, the bare virtual-key code, so Enter matches
        ' even with Shift or Ctrl held, which keyData would include.
        Dim keyPressed As System.Windows.Forms.Keys = CType(msg.WParam.ToInt32, System.Windows.Forms.Keys)
        Select Case keyPressed
            Case Keys.Enter
                ' Compares the exact runtime type name, upper-cased, so a control whose type name
                ' differs, even if derived from one of these, keeps its normal Enter handling.
                Dim ctrlname As String = Me.ActiveControl.GetType().Name.ToUpper()
                If ctrlname = "TextBox".ToUpper() Then
                    ' SendKeys queues a Tab; returning True stops the Enter from also reaching the
                    ' control or a default button.
                    SendKeys.Send("{tab}")
                    Return True
                ElseIf ctrlname = "ComboBox".ToUpper() Then
                    SendKeys.Send("{tab}")
                    Return True
                ElseIf ctrlname = "DateTimePicker".ToUpper() Then
                    SendKeys.Send("{tab}")
                    Return True
                Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
                End If
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function

    ''' <summary>
    ''' Sets the title, access flags and date pickers once per form instance.
    ''' </summary>
    Private Sub GLCashPos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ActiInit > 0 Then Exit Sub
        ActiInit = 1
        Dim sVersion As String
        Dim sModname As String
        sVersion = ""
        ' The version comes from a file named after this form's assembly plus ".dll" in
        ' sComponentPath, e.g. assembly "Reports" gives "Reports.dll"; if that file is absent the
        ' title shows an empty version.
        sModname = Me.GetType().Assembly.GetName().Name
        sModname = sModname + ".dll"
        If System.IO.File.Exists(sComponentPath + "\" + sModname) Then
            Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(sComponentPath + "\" + sModname)
            sVersion = versionInfo.FileVersion.ToString()
        End If
        Me.Text = sMenudesc + " @ " + sCompName + " (" + sUserId + ") Ver. " + sVersion
        ' Each flag is True only when its character is "1": "1101" allows add, edit and print but
        ' not delete. Mid returns "" past the end of the string, so a short sAccess leaves the
        ' missing flags False.
        AlowAdd = Mid(sAccess, 1, 1) = "1"
        AlowEdt = Mid(sAccess, 2, 1) = "1"
        AlowDel = Mid(sAccess, 3, 1) = "1"
        AlowPrnt = Mid(sAccess, 4, 1) = "1"
        Me.Tag = sFormpara
        ' Errors are ignored here, so a missing, unreadable or unparsable date file leaves mdatefm
        ' or mdateto at its prior value. These files are written by cmdShowReport_Click.
        On Error Resume Next
        If System.IO.File.Exists(sStartupPath + "\parameters\datefm.txt") Then
            mdatefm = CDate(System.IO.File.ReadAllText(sStartupPath + "\parameters\datefm.txt"))
        End If
        If System.IO.File.Exists(sStartupPath + "\parameters\dateto.txt") Then
            mdateto = CDate(System.IO.File.ReadAllText(sStartupPath + "\parameters\dateto.txt"))
        End If
        On Error GoTo 0
        ' The pickers start on the last range a report was run for.
        datefm.Value = mdatefm
        dateto.Value = mdateto
        ' Printing stays off until a report has been loaded into the browser.
        cmdPrnt.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds the report as a single table whose rows run: title rows, column headings, opening
    ''' balances, a receipts block with its total, a payments block with its total, and closing
    ''' balances, each block parted by blank spacer rows.
    ''' </summary>
    Private Sub cmdShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowReport.Click
        ' All queries below read these shared date variables, not the pickers.
        mdatefm = datefm.Value
        mdateto = dateto.Value
        On Error Resume Next
        ' The dates are stored with sDtQuery and read back in Load with CDate, so that format must
        ' be one CDate can parse; write failures are ignored.
        System.IO.File.WriteAllText(sStartupPath & "\parameters\datefm.txt", Format(mdatefm, sDtQuery))
        System.IO.File.WriteAllText(sStartupPath & "\parameters\dateto.txt", Format(mdateto, sDtQuery))
        On Error GoTo 0
        misErrors = Nothing
        If misErrors > 0 Then
            Exit Sub
        End If
        Dim fs As System.IO.FileStream
        Dim fName As String, tmpfName As String
        ' The dialog is never shown; it only carries the output path.
        Dim SaveFileDialog1 As New SaveFileDialog()
        SaveFileDialog1.Filter = "PDF Documents (*.pdf)|*.pdf"
        SaveFileDialog1.FileName = "CashBankPosition" + Format(Now, "yyyyMMddhhmmss") + ".PDF"
        ' This replaces the name set just above, so the PDF always goes to the template folder
        ' under a name stamped down to the second.
        SaveFileDialog1.FileName = sStartupPath + "\template\CashBankPosition" + Format(Now, "yyyyMMddhhmmss") + ".PDF"
        Dim pdfTable As PdfPTable
        Dim pdfCell As PdfPCell
        Dim d1 As iTextSharp.text.Document
        Dim dfont As iTextSharp.text.Font
        Me.Cursor = Cursors.WaitCursor
        ' The previous report is cleared from the viewer, and from what XLS exports, before the new
        ' one is built.
        WebBrowser1.Navigate("about:blank")
        xlsText.Clear()
        fName = SaveFileDialog1.FileName
        ' A file already at that path is removed before the new PDF is written.
        If System.IO.File.Exists(fName) = True Then
            System.IO.File.Delete(fName)
        End If
        ' A second copy of the PDF goes to the temp folder under the same kind of timestamped
        ' name.
        tmpfName = sStartupPath + "\temp\temp" + Format(Now, "yyyyMMddhhmmss") + ".pdf"
        If System.IO.File.Exists(tmpfName) = True Then
            System.IO.File.Delete(tmpfName)
        End If
        Dim myDou As Double
        Dim zBranDesc As String, zBranCode As String
        Dim rCnt As Integer = 0


        'OPENING BALANCES

        mQuery = "select dt.AcctCode,dt.AcctDesc,sum(dt.closamnt) as OpenAmnt "
        ' Opening balance per account: glaccts opening amount (ctrldetl=2 accounts only), plus
        ' signed gltran amounts, plus gltranlink debits, minus gltranlink credits, all dated
        ' before the start day. The four parts are unioned and summed per code and description;
        ' e.g. opening 1,000, gltran net +200, link debits 50 and credits 30 give 1,220.
        mQuery = mQuery + "from ("
        mQuery = mQuery + "select a.acctcode,a.acctdesc,sum(isnull(a.openamnt,0)) as closamnt "
        mQuery = mQuery + "from glaccts a "
        ' sBranCode is put into the SQL text as it stands and compared without quotes.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and a.ctrldetl=2 and a.accttype in('CASH','BANKS') "
        mQuery = mQuery + "group by a.acctcode,a.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.acctcode,b.acctdesc,sum(isnull(a.amount,0)*a.drcrsign) as closamnt "
        mQuery = mQuery + "from gltran a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        ' vochdate becomes 8-character text by style 112 (yyyymmdd) and is compared as text;
        ' strictly less than the formatted start date means on or before the previous day,
        ' provided sdtqueryiso yields the same form.
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112)<'" + Format(mdatefm, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.dracctcode,b.acctdesc,sum(isnull(a.dramount,0)) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112)<'" + Format(mdatefm, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.dracctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.cracctcode,b.acctdesc,sum(isnull(a.cramount,0)*-1) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112)<'" + Format(mdatefm, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.cracctcode,b.acctdesc "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "group by dt.acctcode,dt.acctdesc order by 1,2 "
        ' dsTemp fixes the account columns: one column per row, in code-then-description order,
        ' and every later loop uses its row count and order.
        Dim dsTemp = getdataseq(dsnCompType, dsnCompStr, mQuery)
        Dim TotCol As Integer = 0
        TotCol = dsTemp.Rows.Count
        ' Ser, Document and Particulars, then one column per account, then Total; three accounts
        ' give 3 + 3 + 1 = 7 columns.
        TotCol = 3 + TotCol + 1
        fs = New System.IO.FileStream(fName, System.IO.FileMode.Create)
        ' A4 page with 10-point side margins, 12 top and 6 bottom.
        d1 = New Document(PageSize.A4, 10.0F, 10.0F, 12.0F, 6.0F)
        Dim xHtmlWorker As HTMLWorker = New HTMLWorker(d1)
        ' Attaches a writer on fs to d1; a second writer on the temp file is attached later, and
        ' both receive the content once d1 is opened.
        PdfWriter.GetInstance(d1, fs)
        ' Cells fill left to right and wrap every TotCol columns, colspans counted, so each block
        ' below must add exactly a whole number of rows' worth or everything after it shifts
        ' columns.
        pdfTable = New PdfPTable(TotCol)
        'Paragraphs
        dfont = FontFactory.GetFont("Courier-Bold", 12.0F)
        pdfCell = New PdfPCell(New Phrase(sCompName, dfont))
        pdfCell.Colspan = TotCol
        pdfCell.Border = iTextSharp.text.Rectangle.NO_BORDER
        pdfCell.HorizontalAlignment = Element.ALIGN_CENTER
        pdfTable.AddCell(pdfCell)
        ' The title shows mcalcdate, not the chosen range, e.g. "Cash/Bank Position - 05-Jan-2024"
        ' style.
        pdfCell = New PdfPCell(New Phrase("Cash/Bank Position" + " - " + Format(mcalcdate, "dd-MMM-yyyy"), dfont))
        pdfCell.Colspan = TotCol
        pdfCell.Border = iTextSharp.text.Rectangle.NO_BORDER
        pdfCell.HorizontalAlignment = Element.ALIGN_CENTER
        pdfTable.AddCell(pdfCell)
        pdfTable.DefaultCell.Padding = 3
        pdfTable.WidthPercentage = 100
        pdfTable.HorizontalAlignment = Element.ALIGN_LEFT
        pdfTable.DefaultCell.BorderWidth = 1
        ' The first row, the company-name row, repeats at the top of each PDF page.
        pdfTable.HeaderRows = 1
        pdfCell = New PdfPCell(New Phrase("Ser", FontFactory.GetFont("Courier", 7)))
        pdfCell.BackgroundColor = New iTextSharp.text.BaseColor(240, 240, 240)
        pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("Document", FontFactory.GetFont("Courier", 7)))
        pdfCell.BackgroundColor = New iTextSharp.text.BaseColor(240, 240, 240)
        pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("Particulars", FontFactory.GetFont("Courier", 7)))
        pdfCell.BackgroundColor = New iTextSharp.text.BaseColor(240, 240, 240)
        pdfTable.AddCell(pdfCell)
        For rCnt = 0 To dsTemp.Rows.Count - 1
            ' Account description used as the column heading: spaces become underscores and it is
            ' cut to 20 characters, so "Main Cash Account" becomes "Main_Cash_Account".
            zBranCode = dsTemp.Rows(rCnt).Item("acctdesc")
            zBranDesc = Mid(Trim(Replace(zBranCode, " ", "_")), 1, 20)
            pdfCell = New PdfPCell(New Phrase(zBranDesc, FontFactory.GetFont("Courier", 7)))
            pdfCell.BackgroundColor = New iTextSharp.text.BaseColor(240, 240, 240)
            pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase("Total", FontFactory.GetFont("Courier", 7)))
        pdfCell.BackgroundColor = New iTextSharp.text.BaseColor(240, 240, 240)
        pdfTable.AddCell(pdfCell)
        ' The opening row starts with two blank cells and the label OPENING in the three leading
        ' columns.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("OPENING", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        Dim ovTot As Double = 0
        For rCnt = 0 To dsTemp.Rows.Count - 1
            myDou = 0
            ' A null opening amount counts as 0; otherwise Val reads the number.
            If IsDBNull(dsTemp.Rows(rCnt).Item("openamnt")) Then
            Else
                myDou = Val(dsTemp.Rows(rCnt).Item("openamnt"))
            End If
            ' ovTot is the row's Total cell, the sum over all accounts.
            ovTot = ovTot + myDou
            ' "#,#00" groups thousands, rounds to whole units and keeps at least two digits:
            ' 1234.6 shows as "1,235", 5 as "05" and 0 as "00".
            pdfCell = New PdfPCell(New Phrase(Format(myDou, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase(Format(ovTot, "#,#00"), FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        ' This blank is the Ser cell of a spacer row; with the two below, the per-account blanks
        ' and the next blank it fills exactly TotCol cells.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)

        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        For rCnt = 0 To dsTemp.Rows.Count - 1
            pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        ' This blank is the Ser cell of the RECEIPTS heading row, whose label spans the next two
        ' columns.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)

        'RECEIPTS
        pdfCell = New PdfPCell(New Phrase("RECEIPTS", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_CENTER : pdfCell.Colspan = 2 : pdfTable.AddCell(pdfCell)
        For rCnt = 0 To dsTemp.Rows.Count - 1
            pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)


        ' Receipts detail: gltran entries with drcrtype 'D' at their signed amount, gltranlink
        ' debit-side lines one by one except type HMREC, and HMREC lines summed into one line per
        ' account, date, type and remarks. Rows come out ordered by code, description, date, type,
        ' number and remarks.
        mQuery = "select dt.AcctCode,dt.AcctDesc,dt.vochdate,dt.vochtype,dt.vochno,dt.remarks,(dt.closamnt) as RecAmnt "
        mQuery = mQuery + "from ("
        mQuery = mQuery + "select a.acctcode,b.acctdesc,a.vochdate,a.vochtype,a.vochno,a.remarks,(isnull(a.amount,0)*a.drcrsign) as closamnt "
        mQuery = mQuery + "from gltran a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and a.drcrtype='D' "
        ' BETWEEN includes both the start and the end day.
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.dracctcode,b.acctdesc,a.vochdate,a.vochtype,a.vochno,a.drremarks,(isnull(a.dramount,0)) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and a.vochtype<>'HMREC' "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "union all "
        ' HMREC lines carry the literal text 'Receipts' as their number, so their Document cell
        ' reads the type followed by "Receipts".
        mQuery = mQuery + "select a.dracctcode,b.acctdesc,a.vochdate,a.vochtype,'Receipts',a.drremarks,sum((isnull(a.dramount,0))) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and a.vochtype='HMREC' "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.dracctcode,b.acctdesc,a.vochdate,a.vochtype,a.drremarks "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "order by 1,2,3,4,5,6 "
        Dim dsRec = getdataseq(dsnCompType, dsnCompStr, mQuery)
        Dim mValCnt As Double = 0
        ' Each receipt row adds Ser, Document, Particulars, one cell per account and Total,
        ' exactly one table row.
        For rCnt = 0 To dsRec.Rows.Count - 1
            mValCnt = mValCnt + 1
            ' Serial numbers start at 1 and show without padding, "1", "2", and so on.
            pdfCell = New PdfPCell(New Phrase(Format(mValCnt, "0"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
            ' Document is the voucher type joined to its number, e.g. type CR and number 15 give
            ' "CR15".
            pdfCell = New PdfPCell(New Phrase(dsRec.Rows(rCnt).Item("vochtype") & dsRec.Rows(rCnt).Item("vochno"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
            pdfCell = New PdfPCell(New Phrase(dsRec.Rows(rCnt).Item("remarks") & "", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
            Dim mAccCode As String = "", mAmnt As Double = 0
            mAccCode = ""
            If IsDBNull(dsRec.Rows(rCnt).Item("acctcode")) Then
            Else
                ' The code goes through Val and then into a String, e.g. 1020 becomes "1020"; a
                ' null code stays "" and matches no column.
                mAccCode = Val(dsRec.Rows(rCnt).Item("acctcode"))
            End If
            mAmnt = 0
            If IsDBNull(dsRec.Rows(rCnt).Item("RecAmnt")) Then
            Else
                mAmnt = Val(dsRec.Rows(rCnt).Item("RecAmnt"))
            End If
            ' Walks the account columns in dsTemp order: the matching column gets the amount and
            ' every other column a zero cell, so a 500 receipt into the second of three accounts
            ' gives 0, 500, 0 and then 500 as Total.
            For ctCnt = 0 To dsTemp.Rows.Count - 1
                If dsTemp.Rows(ctCnt).Item("acctcode") = mAccCode Then
                    pdfCell = New PdfPCell(New Phrase(Format(mAmnt, "#,#00"), FontFactory.GetFont("Courier", 7)))
                    pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
                Else
                    pdfCell = New PdfPCell(New Phrase(0, FontFactory.GetFont("Courier", 7)))
                    pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
                End If
            Next
            ' The Total column repeats the row's amount, since each row touches one account.
            pdfCell = New PdfPCell(New Phrase(Format(mAmnt, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next

        ' Total receipts per account: a zero row for each ctrldetl=2 account so accounts without
        ' receipts still appear, plus gltran 'D' entries and all gltranlink debits in the range,
        ' HMREC included. These cells line up under the account headings only when this query
        ' returns the same accounts in the same order as dsTemp.
        mQuery = "select dt.AcctCode,dt.AcctDesc,sum(dt.closamnt) as RecAmnt "
        mQuery = mQuery + "from ("
        mQuery = mQuery + "select a.acctcode,a.acctdesc,0 as closamnt "
        mQuery = mQuery + "from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and a.ctrldetl=2 and a.accttype in('CASH','BANKS') "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.acctcode,b.acctdesc,sum(isnull(a.amount,0)*a.drcrsign) as closamnt "
        mQuery = mQuery + "from gltran a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and a.drcrtype='D' "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.dracctcode,b.acctdesc,sum(isnull(a.dramount,0)) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.dracctcode,b.acctdesc "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "group by dt.acctcode,dt.acctdesc order by 1,2 "
        Dim dsRecord = getdataseq(dsnCompType, dsnCompStr, mQuery)

        ' The total row shows "0" in the Ser column and its label under Particulars.
        pdfCell = New PdfPCell(New Phrase("0", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("Total Receipts", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        ' ovTotRec sums every account's receipts for the row's Total cell.
        Dim ovTotRec As Double = 0
        For rCnt = 0 To dsRecord.Rows.Count - 1
            myDou = 0
            If IsDBNull(dsRecord.Rows(rCnt).Item("RecAmnt")) Then
            Else
                myDou = Val(dsRecord.Rows(rCnt).Item("RecAmnt"))
            End If
            ovTotRec = ovTotRec + myDou
            pdfCell = New PdfPCell(New Phrase(Format(myDou, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase(Format(ovTotRec, "#,#00"), FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        ' Ser cell of the spacer row that follows the receipts total.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)

        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        For rCnt = 0 To dsTemp.Rows.Count - 1
            pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        ' Ser cell of the PAYMENTS heading row, whose label spans the next two columns.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)


        'PAYMENTS
        pdfCell = New PdfPCell(New Phrase("PAYMENTS", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_CENTER : pdfCell.Colspan = 2 : pdfTable.AddCell(pdfCell)
        For rCnt = 0 To dsTemp.Rows.Count - 1
            pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)


        ' Payments detail: gltran entries whose drcrtype is not 'D', at their unsigned amount, and
        ' every gltranlink credit-side line in the range, with no HMREC grouping.
        mQuery = "select dt.AcctCode,dt.AcctDesc,dt.vochdate,dt.vochtype,dt.vochno,dt.remarks,(dt.closamnt) as PayAmnt "
        mQuery = mQuery + "from ("
        mQuery = mQuery + "select a.acctcode,b.acctdesc,a.vochdate,a.vochtype,a.vochno,a.remarks,(isnull(a.amount,0)) as closamnt "
        mQuery = mQuery + "from gltran a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and a.drcrtype<>'D' "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.cracctcode,b.acctdesc,a.vochdate,a.vochtype,a.vochno,a.crremarks,(isnull(a.cramount,0)) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "order by 1,2,3,4,5,6 "
        Dim dsPay = getdataseq(dsnCompType, dsnCompStr, mQuery)
        mValCnt = 0
        For rCnt = 0 To dsPay.Rows.Count - 1
            mValCnt = mValCnt + 1
            ' Payment serials use "#,#00", so they show as "01", "02" and so on, unlike the
            ' receipt serials.
            pdfCell = New PdfPCell(New Phrase(Format(mValCnt, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
            pdfCell = New PdfPCell(New Phrase(dsPay.Rows(rCnt).Item("vochtype") & dsPay.Rows(rCnt).Item("vochno"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
            pdfCell = New PdfPCell(New Phrase(dsPay.Rows(rCnt).Item("remarks") & "", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
            Dim mAccCode As String = "", mAmnt As Double = 0
            mAccCode = ""
            If IsDBNull(dsPay.Rows(rCnt).Item("acctcode")) Then
            Else
                ' Same code handling as for receipts: Val then String, null gives "" and fills
                ' only zero cells.
                mAccCode = Val(dsPay.Rows(rCnt).Item("acctcode"))
            End If
            mAmnt = 0
            If IsDBNull(dsPay.Rows(rCnt).Item("PayAmnt")) Then
            Else
                mAmnt = Val(dsPay.Rows(rCnt).Item("PayAmnt"))
            End If
            ' The amount lands in the column of its account and zero cells fill the rest.
            For ctCnt = 0 To dsTemp.Rows.Count - 1
                If dsTemp.Rows(ctCnt).Item("acctcode") = mAccCode Then
                    pdfCell = New PdfPCell(New Phrase(Format(mAmnt, "#,#00"), FontFactory.GetFont("Courier", 7)))
                    pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
                Else
                    pdfCell = New PdfPCell(New Phrase(0, FontFactory.GetFont("Courier", 7)))
                    pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
                End If
            Next
            pdfCell = New PdfPCell(New Phrase(Format(mAmnt, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next

        ' Total payments per account: a zero row for each ctrldetl=2 account, plus unsigned
        ' non-'D' gltran amounts and gltranlink credits in the range, summed per code and
        ' description; it must match dsTemp's account order to line up.
        mQuery = "select dt.AcctCode,dt.AcctDesc,sum(dt.closamnt) as PayAmnt "
        mQuery = mQuery + "from ("
        mQuery = mQuery + "select a.acctcode,a.acctdesc,0 as closamnt "
        mQuery = mQuery + "from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and a.ctrldetl=2 and a.accttype in('CASH','BANKS') "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.acctcode,b.acctdesc,sum(isnull(a.amount,0)) as closamnt "
        mQuery = mQuery + "from gltran a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and a.drcrtype<>'D' "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.cracctcode,b.acctdesc,sum(isnull(a.cramount,0)) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.cracctcode,b.acctdesc "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "group by dt.acctcode,dt.acctdesc order by 1,2 "
        Dim dsPayRecord = getdataseq(dsnCompType, dsnCompStr, mQuery)

        ' Same layout as the receipts total row: "0", a blank, then the label.
        pdfCell = New PdfPCell(New Phrase("0", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("Total Payments", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        Dim ovTotPay As Double = 0
        For rCnt = 0 To dsPayRecord.Rows.Count - 1
            myDou = 0
            If IsDBNull(dsPayRecord.Rows(rCnt).Item("PayAmnt")) Then
            Else
                myDou = Val(dsPayRecord.Rows(rCnt).Item("PayAmnt"))
            End If
            ovTotPay = ovTotPay + myDou
            pdfCell = New PdfPCell(New Phrase(Format(myDou, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase(Format(ovTotPay, "#,#00"), FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        ' Ser cell of the spacer row between the payments total and the closing balances.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)

        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        For rCnt = 0 To dsTemp.Rows.Count - 1
            pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        ' This cell completes the spacer row, so Closing Balances starts a fresh row.
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        'CLOSING BALANCES

        mQuery = "select dt.AcctCode,dt.AcctDesc,sum(dt.closamnt) as ClosAmnt "
        ' Closing balance per account, built like the opening query but counting every entry up to
        ' and including the end day (<=), so a day inside the range falls into the closing figure
        ' and not the opening one.
        mQuery = mQuery + "from ("
        mQuery = mQuery + "select a.acctcode,a.acctdesc,sum(isnull(a.openamnt,0)) as closamnt "
        mQuery = mQuery + "from glaccts a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and a.ctrldetl=2 and a.accttype in('CASH','BANKS') "
        mQuery = mQuery + "group by a.acctcode,a.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.acctcode,b.acctdesc,sum(isnull(a.amount,0)*a.drcrsign) as closamnt "
        mQuery = mQuery + "from gltran a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112)<='" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.acctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.dracctcode,b.acctdesc,sum(isnull(a.dramount,0)) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.dracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112)<='" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.dracctcode,b.acctdesc "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.cracctcode,b.acctdesc,sum(isnull(a.cramount,0)*-1) as closamnt "
        mQuery = mQuery + "from gltranlink a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.cracctcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & sBranCode & " and b.accttype in('CASH','BANKS') "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112)<='" + Format(mdateto, sdtqueryiso) + "' "
        mQuery = mQuery + "group by a.cracctcode,b.acctdesc "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "group by dt.acctcode,dt.acctdesc order by 1,2 "
        Dim dsTemp1 = getdataseq(dsnCompType, dsnCompStr, mQuery)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        pdfCell = New PdfPCell(New Phrase("", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        ' The closing row mirrors the opening row: two blank cells, the label, one balance per
        ' account and the overall total.
        pdfCell = New PdfPCell(New Phrase("Closing Balances", FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_LEFT : pdfTable.AddCell(pdfCell)
        ' ovTot is reused, so it is reset before summing the closing balances.
        ovTot = 0
        For rCnt = 0 To dsTemp1.Rows.Count - 1
            myDou = 0
            If IsDBNull(dsTemp1.Rows(rCnt).Item("ClosAmnt")) Then
            Else
                myDou = Val(dsTemp1.Rows(rCnt).Item("ClosAmnt"))
            End If
            ovTot = ovTot + myDou
            pdfCell = New PdfPCell(New Phrase(Format(myDou, "#,#00"), FontFactory.GetFont("Courier", 7)))
            pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        Next
        pdfCell = New PdfPCell(New Phrase(Format(ovTot, "#,#00"), FontFactory.GetFont("Courier", 7)))
        pdfCell.HorizontalAlignment = Element.ALIGN_RIGHT : pdfTable.AddCell(pdfCell)
        ' XLS exports the same rows as an HTML table, which Excel opens.
        xlsText.Append("<table border=1>")
        ' GetCells returns Nothing for positions covered by a spanning cell; those are skipped and
        ' the span is written as colspan, so the title row becomes one td spanning all TotCol
        ' columns. Cell text is HTML-encoded.
        For Each pdfRow As PdfPRow In pdfTable.Rows
            xlsText.Append("<tr>")
            For Each pdfCell In pdfRow.GetCells()
                If pdfCell IsNot Nothing Then xlsText.Append("<td colspan=" & pdfCell.Colspan & ">" & System.Net.WebUtility.HtmlEncode(pdfCell.Phrase.Content) & "</td>")
            Next
            xlsText.Append("</tr>")
        Next
        xlsText.Append("</table>")

        ' Opening d1 starts both attached writers, the one on fs and this one on fsTemp, so the
        ' same table goes to the saved PDF and to the temp copy.
        Using fsTemp As New System.IO.FileStream(tmpfName, System.IO.FileMode.Create)
            PdfWriter.GetInstance(d1, fsTemp)
            d1.Open()
            d1.Add(pdfTable)
            d1.Close()
            fsTemp.Close()
        End Using
        ' Closes d1 if it is still open after the block above.
        If d1.IsOpen Then d1.Close()
        fs.Close()
        fs.Dispose()


        ' The report is now in place, so printing is allowed.
        cmdPrnt.Enabled = True
        Me.Cursor = Cursors.Default
        ' The browser shows the PDF written through fs; the print button prints this view.
        If System.IO.File.Exists(SaveFileDialog1.FileName) = True Then
            WebBrowser1.Navigate(SaveFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Puts the normal cursor back when the form is disposed, in case a report build left the wait
    ''' cursor on.
    ''' </summary>
    Private Sub GLCashPos_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Prints whatever WebBrowser1 is showing, normally the last report PDF, through the browser's
    ''' own print dialog.
    ''' </summary>
    Private Sub cmdPrnt_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        WebBrowser1.ShowPrintDialog()
    End Sub

    ''' <summary>
    ''' Saves xlsText under a name the user picks, then reports whether the file exists afterwards.
    ''' </summary>
    Private Sub cmdXLS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdXLS.Click
        Dim SaveFileDialog1 As New SaveFileDialog()
        SaveFileDialog1.Filter = "Excel Documents (*.xls)|*.xls"
        ' Suggested name only; the user can change it in the dialog.
        SaveFileDialog1.FileName = "Excel1.xls"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' The report shown last, as an HTML table, replaces the chosen file, as the dialog's
                ' overwrite prompt says. Before any report it is empty.
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, xlsText.ToString(), False)
                Me.Cursor = Cursors.Default
                ' Success is judged by the file's presence after the write.
                If System.IO.File.Exists(SaveFileDialog1.FileName) Then
                    MsgBox(SaveFileDialog1.FileName + " created successfully!")
                Else
                    MsgBox("File Creation Error!")
                End If
            Catch myerror As Exception
                ' Any write error is shown in full, and the cursor is reset after the If block
                ' either way.
                MsgBox(myerror.ToString)
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
