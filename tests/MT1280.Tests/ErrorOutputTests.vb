'F5 エラー表示、F6 エラー印字、F7 エラーＰＤＦ、F8 エラーＣＳＶ
Public Class ErrorOutputTests

    '3行のうち2行がエラー(部門、店舗)、店舗の項目あり
    Private Function FncTwoErrors() As mFrmMT1280
        ' Adds a master-checked 店舗 item in column 7 to the six read items.
        Dim frmMain As mFrmMT1280 = FncStart(ReadTests.gstrItem.Concat({"店舗=店舗,1,7,1,1,0,5"}).ToArray())
        ' Row 1 is valid, row 2 has the unknown 部門 99 and row 3 the unknown 店舗 9, so two rows are
        ' errors.
        SubRead(frmMain, FncCsv("4900000000023,A,10,100,0,0,1", "4900000000030,B,99,100,0,0,1", "4900000000047,C,10,100,0,0,9"))
        Return frmMain
    End Function

    Private Function FncPdfText(ByVal strFile As String) As String
        ' Runs pdftotext, which must be on the PATH; "-" sends the text to standard output.
        Dim prcText As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading all output before WaitForExit keeps a full output pipe from blocking the child
        ' process.
        Dim strText As String = prcText.StandardOutput.ReadToEnd()
        prcText.WaitForExit()
        Return strText
    End Function

    <Fact>
    Public Sub F8_WritesTitleColumnTitlesAndErrorRows_RemembersFolder()
        Dim frmMain As mFrmMT1280 = FncTwoErrors()
        Try
            Dim strFile As String = Path.Combine(gstrWork, Guid.NewGuid().ToString("N") & ".csv")
            SubAnswer(FncFile(strFile))
            SubKey(frmMain, 8)
            ' Title, column titles with an empty column, then one line per error row: row number,
            ' store, department, product, name, and the error text with its leading space as
            ' separate fields.
            Assert.Equal({"商品CSV取込(MT1280)", "ライン,店舗,部門,商品,商品名称,,エラー内容,", "2,1,99,4900000000030,B, ,部門(99),", "3,9,10,4900000000047,C, ,店舗(9),"},
                         File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS")))
            Assert.Equal("ＣＳＶ書出しが終了しました。", frmMain.CntFP.mcntFPstrMsg)
            Assert.Equal(gstrWork, gstrIniCSV_WRITE_PATHLast)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub F7_WritesPdfOfTheErrorRows()
        Dim frmMain As mFrmMT1280 = FncTwoErrors()
        Try
            Dim strFile As String = Path.Combine(gstrWork, Guid.NewGuid().ToString("N") & ".PDF")
            SubAnswer(FncFile(strFile))
            SubKey(frmMain, 7)
            Dim strText As String = FncPdfText(strFile)
            Assert.Contains("エラーリスト(MT1280)", strText)
            Assert.Contains("部門(99)", strText)
            Assert.Contains("店舗(9)", strText)
            Assert.Equal("ＰＤＦ書出しが終了しました。", frmMain.CntFP.mcntFPstrMsg)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub F6_PrintsTheErrorRowsToThePrinter()
        ' Assumes the default printer writes its output as PDF files into the PDF folder under the
        ' user profile.
        Dim strFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' One second is taken off so a file stamped in the same second as the start still counts.
        Dim dtmStart As Date = Now.AddSeconds(-1)
        Dim frmMain As mFrmMT1280 = FncTwoErrors()
        Try
            SubKey(frmMain, 6)
            Assert.Equal("印刷しました。", frmMain.CntFP.mcntFPstrMsg)
            Dim strPrinted As String = Nothing
            ' Polls up to 60 times at 500 ms, about 30 seconds, for the printed file to appear.
            For intWait As Integer = 1 To 60
                strPrinted = If(Directory.Exists(strFolder), Directory.GetFiles(strFolder, "*.pdf").FirstOrDefault(Function(strFile) File.GetLastWriteTime(strFile) > dtmStart), Nothing)
                If strPrinted IsNot Nothing Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.Contains("4900000000047", FncPdfText(strPrinted))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub F5_ShowsThePreviewWithItsPages()
        Dim frmMain As mFrmMT1280 = FncStart(ReadTests.gstrItem)
        Try
            ' 61 rows all fail on 部門 99; two pages mean one page holds at least 31 and at most 60
            ' rows.
            SubRead(frmMain, FncCsv(Enumerable.Repeat("4900000000023,A,99,100,0,0", 61).ToArray()))
            Dim intPage As Integer = 0
            SubAnswer(Function(frmDialog As Form)
                          Dim frmReport As mFrmRptPrint = CType(frmDialog, mFrmRptPrint)
                          ' Answers False while the preview has no document yet, and reads the
                          ' page list only once the report has been built.
                          If FncControls(Of PrintPreviewControl)(frmReport)(0).Document Is Nothing Then Return False
                          intPage = frmReport.mlstPage.Count
                          frmReport.Close()
                          Return True
                      End Function)
            SubKey(frmMain, 5)
            Assert.Equal(2, intPage)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub SaveDialogCancelled_ShowsCancelMessage()
        Dim frmMain As mFrmMT1280 = FncTwoErrors()
        Try
            ' F8 and F7 both ask for a file to save to; closing that dialog gives the same cancel
            ' message.
            For Each intKey As Integer In {8, 7}
                SubAnswer(FncClose())
                SubKey(frmMain, intKey)
                Assert.Equal("処理を取消しました。", frmMain.CntFP.mcntFPstrMsg)
            Next
        Finally
            SubClose(frmMain)
        End Try
    End Sub

End Class
