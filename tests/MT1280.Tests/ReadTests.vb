'F11 検索、F10 読込、と読込のチェック
Public Class ReadTests

    ''' <summary>
    ''' Six items in columns 1 to 6; ErrorOutputTests reuses this list.
    ''' </summary>
    Friend Shared ReadOnly gstrItem() As String = {"商品=商品,1,1,0,1,1,13", "漢字=商品名,1,2,0,0,0,10", "部門=部門,1,3,1,1,0,4",
                                                 "仕入先=仕入先,1,4,1,1,0,6", "税売上=税売上,1,5,0,1,0,1", "最終売上=登録日,1,6,1,1,0,8"}

    <Fact>
    Public Sub F11_ChecksFileAndShowsNameAndRecordCount()
        ' The kind and header entries use column 0, so F11 counts only the five data rows.
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem.Concat({"種別=SYOHIN,1,0,0,0,0,0", "ヘダー=見出し,1,0,0,0,0,0"}).ToArray())
        Try
            Dim strFile As String = FncCsv("SYOHIN", "商品,商品名,部門,仕入先,税,登録日", "4900000000023,A,10,100,0,0",
                                           "4900000000030,B,10,100,0,0", "4900000000047,C,10,100,0,0", "4900000000054,D,10,100,0,0", "4900000000061,E,10,100,0,0")
            SubAnswer(FncFile(strFile))
            SubKey(frmMain, 11)
            Assert.Equal({strFile, "5"}, {frmMain.txtCSV_File.Text, frmMain.lblRead_Co.Text})
            ' F10 becomes available only after the file has passed the F11 check.
            Assert.True(frmMain.CntFP.mcntFPblnF_FUNC(10))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub F10_ReadsRows_CountsOkAndNg_EnablesKeys()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem)
        Try
            ' Rows 2 and 4 fail, giving 3 OK and 2 NG.
            SubRead(frmMain, FncCsv("4900000000023,A,10,100,0,0", "4900000000030,B,99,100,0,0", "4900000000047,C,10,100,0,0",
                                    "4900000000055,D,10,100,0,0", "4900000000061,E,10,100,0,0"))
            Assert.Equal({"3", "2"}, {frmMain.lblOK_Co.Text, frmMain.lblNG_Co.Text})
            With frmMain.CntFP
                ' After reading, the output keys F5 to F8 and F12 are on, and F10 and F11 are off.
                Assert.Equal({True, True, True, True, True, False, False}, {.mcntFPblnF_FUNC(5), .mcntFPblnF_FUNC(6), .mcntFPblnF_FUNC(7),
                             .mcntFPblnF_FUNC(8), .mcntFPblnF_FUNC(12), .mcntFPblnF_FUNC(10), .mcntFPblnF_FUNC(11)})
            End With
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub FileChecks_KindLine_ShortRow_NoData()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem.Concat({"種別=SYOHIN,1,0,0,0,0,0"}).ToArray())
        Try
            ' A wrong kind URIAGE, a second data row with only 2 columns, and a file holding only
            ' the kind line; each is rejected and leaves the file name empty.
            For Each strFile As String In {FncCsv("URIAGE", "4900000000023,A,10,100,0,0"), FncCsv("SYOHIN", "4900000000023,A,10,100,0,0", "4900000000030,B"),
                                           FncCsv("SYOHIN")}
                SubAnswer(FncFile(strFile))
                SubKey(frmMain, 11)
                Assert.Equal("", frmMain.txtCSV_File.Text)
            Next
            Assert.Equal({"ファイルの種別が違います。",
                          "ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf & "行番号 : 3" & vbCrLf & "カラムが : 2 カラムしかありません。",
                          "有効なデーターがありません。"}, gstrMessages)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub RowChecks_NoteEachRuleOnItsRow()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem.Concat({"担当者=担当者,1,7,1,1,0,5"}).ToArray())
        Try
            ' Only row 1 is valid; each of the other nine rows breaks exactly one rule, in the
            ' order of the expected messages below.
            SubRead(frmMain, FncCsv("4900000000023,クッキー,10,100,0,20240131,1", "4900000000030,B,99,100,0,0,0", "4900000000031,C,10,100,0,0,0",
                                    "X,D,10,100,0,0,0", "0,E,10,100,0,0,0", "4900000000047,あいうえおか,10,100,0,0,0", "4900000000054,G,10,100,3,0,0",
                                    "4900000000061,H,10,100,0,20230230,0", "4900000000078,I,10,999,0,0,0", "4900000000085,J,10,100,0,0,99"))
            Dim strErr() As String = Enumerable.Range(1, 10).Select(Function(intI) gudtSYOHN(intI).mstrErr).ToArray()
            ' Each error text starts with a space, and each failure adds a comma and name(detail).
            Assert.Equal({" ", " ,部門(99)", " ,商品(4900000000031)", " ,商品(N)", " ,商品(Z)", " ,商品名(B)", " ,税売上(C)", " ,登録日(DATE)",
                          " ,仕入先(999)", " ,担当者(99)"}, strErr)
            Assert.Equal({"1", "9"}, {frmMain.lblOK_Co.Text, frmMain.lblNG_Co.Text})
        Finally
            SubClose(frmMain)
        End Try
    End Sub

End Class
