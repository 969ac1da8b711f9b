'F12 実行：商品マスタへの登録・変更と、それに伴うファイル
Public Class WriteTests

    ''' <summary>
    ''' Each entry uses the SubDefinition format. The third number is the CSV column, so columns 1
    ''' to 9 are store, code, name, department, supplier, price with tax, price, cost with tax and
    ''' cost.
    ''' </summary>
    Private Shared ReadOnly gstrItem() As String = {"店舗=店舗,1,1,1,1,0,5", "商品=商品,1,2,0,1,1,13", "漢字=商品名,1,3,0,0,0,20",
        "部門=部門,1,4,1,1,0,4", "仕入先=仕入先,1,5,1,1,0,6", "売価込=売価込,1,6,0,1,0,9", "売価=売価,1,7,0,1,0,9",
        "原価込=原価込,1,8,0,1,0,9", "原価=原価,1,9,0,1,0,9"}

    '起動して読み、F12
    Private Function FncWrite(ByVal strItem() As String, ByVal ParamArray strLine() As String) As mFrmMT1280
        ' Messages shown during the read and F12 are left in gstrMessages for the caller to check.
        Dim frmMain As mFrmMT1280 = FncStart(strItem)
        SubRead(frmMain, FncCsv(strLine))
        SubKey(frmMain, 12)
        Return frmMain
    End Function

    <Fact>
    Public Sub F12_InsertsNewUpdatesExisting_WithSendFileAndCounts()
        ' Two new codes and one code already in the test data, whose name and prices change. Where
        ' one side is given the other is filled by a factor of 1.1: for example price 300 gives
        ' 330, price with tax 110 gives 100, and cost 50 gives 55.
        Dim frmMain As mFrmMT1280 = FncWrite(gstrItem, "1,4900000000023,クッキー,10,100,0,300,0,180", "1,4900000000030,ガム,10,100,110,0,0,50",
                                             "1,4900000000016,チョコ改,10,100,0,250,0,150")
        Try
            Assert.Equal({"実行処理を終了しました。"}, gstrMessages)
            Assert.Equal({3, 3}, {gintWrite_Co, gintTouroku_Co})
            Assert.Equal({"4900000000016 チョコ改 250 275 150 165", "4900000000023 クッキー 300 330 180 198", "4900000000030 ガム 100 110 50 55"},
                         FncRows("SELECT CD, NM, UKIN, UKINS, DKIN, DKINS FROM SYOHN WHERE TENPO = 1 AND CD <> 4900000000047 ORDER BY CD"))
            ' Two new codes give mode 1 rows and the existing code gives one mode 2 row.
            Assert.Equal({"1 2", "2 1"}, FncRows("SELECT PRMODE, COUNT(*) FROM SYOHNPR GROUP BY PRMODE ORDER BY PRMODE"))
            Assert.Equal({"1 3", "3 3"}, FncRows("SELECT KUBUN, COUNT(*) FROM SSYOHN GROUP BY KUBUN ORDER BY KUBUN"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub Stores_NoneTickedSaysSo_EachTickedStoreGetsEveryRow()
        ' Skip(1) drops the store entry and a store entry with flag 0 is added instead. The first
        ' F12 finds no store ticked and only shows the message. The rows then land in stores 2 and
        ' 3, not the store 9 written in the CSV.
        Dim frmMain As mFrmMT1280 = FncWrite(gstrItem.Skip(1).Concat({"店舗=店舗,0,1,1,1,0,5"}).ToArray(),
                                             "9,4900000000023,クッキー,10,100,0,300,0,180", "9,4900000000030,ガム,10,100,110,0,0,50")
        Try
            Assert.Equal({"対象店舗が設定されていません。"}, gstrMessages)
            SubAnswer(FncStores(1, 2))
            ' Clicking the store label opens the store selection, answered by ticking indexes 1
            ' and 2.
            SubClick(frmMain.lblTenpo)
            SubKey(frmMain, 12)
            Assert.Equal({"2 4900000000023", "2 4900000000030", "3 4900000000023", "3 4900000000030"},
                         FncRows("SELECT TENPO, CD FROM SYOHN WHERE TENPO > 1 ORDER BY TENPO, CD"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub NewUnticked_LeavesNewRowsAlone_UpdateWritesOnlyFlaggedColumns()
        ' This definition has no name, supplier or cost columns, so an update can change only the
        ' price.
        Dim frmMain As mFrmMT1280 = FncStart({"店舗=店舗,1,1,1,1,0,5", "商品=商品,1,2,0,1,1,13", "部門=部門,1,3,1,1,0,4", "売価=売価,1,4,0,1,0,9"})
        Try
            ' Unticked before reading, so the new code 4900000000023 must not be inserted. The
            ' single expected row shows only the existing code, with price 250 (275 with tax) and
            ' its other columns unchanged.
            frmMain.chkNEW.Checked = False
            SubRead(frmMain, FncCsv("1,4900000000023,10,300", "1,4900000000016,10,250"))
            SubKey(frmMain, 12)
            Assert.Equal({"4900000000016 チョコレート 250 275 120 132 100"}, FncRows("SELECT CD, NM, UKIN, UKINS, DKIN, DKINS, SIIRE FROM SYOHN WHERE CD IN (4900000000016, 4900000000023)"))
            Assert.Equal(1, gintTouroku_Co)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub TaxCompletion_RatesRoundingAndNonTaxable()
        ' Column 10 adds 税売上. The rows cover departments 10, 20 and 30 and a 税売上 of 2. The
        ' expected values pin down each department's completion and rounding: department 10 price
        ' 105 becomes 116 with tax, department 20 price with tax 100 becomes 92, and the row with
        ' 税売上 2 keeps 100 on both sides.
        Dim frmMain As mFrmMT1280 = FncWrite(gstrItem.Concat({"税売上=税売上,1,10,0,1,0,1"}).ToArray(),
                                             "1,4900000000023,A,10,100,0,105,0,0,0", "1,4900000000030,B,20,100,100,0,0,33.33,0",
                                             "1,4900000000054,C,30,100,0,101,35,0,0", "1,4900000000061,D,10,100,0,100,0,0,2")
        Try
            Assert.Equal({"4900000000023 105 116 0 0", "4900000000030 92 100 33.33 35.99", "4900000000054 101 110 32.41 35", "4900000000061 100 100 0 0"},
                         FncRows("SELECT CD, UKIN, UKINS, DKIN, DKINS FROM SYOHN WHERE CD IN (4900000000023, 4900000000030, 4900000000054, 4900000000061) ORDER BY CD"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub OrderFile_InsertUpdate_DeleteWhenDeleteDateGiven()
        ' Codes with delete date 0 are written to SYOHNH, while the code given a delete date has
        ' no row there afterwards.
        Dim frmMain As mFrmMT1280 = FncWrite({"店舗=店舗,1,1,1,1,0,5", "商品=商品,1,2,0,1,1,13", "削除日=削除日,1,3,1,1,0,8",
                                              "発注点=発注点,1,4,0,1,0,6", "適正在庫=適正在庫,1,5,0,1,0,8"},
                                             "1,4900000000023,0,5,12", "1,4900000000016,0,7,9", "1,4900000000047,20301231,1,1")
        Try
            Assert.Equal({"4900000000016 7 9", "4900000000023 5 12"}, FncRows("SELECT CD, HATEN, TZAIKO FROM SYOHNH ORDER BY CD"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub PartNumbers_NewInserted_ExistingUpdatedWhenSet()
        Dim frmMain As mFrmMT1280 = FncStart({"店舗=店舗,1,1,1,1,0,5", "商品=商品,1,2,0,1,1,13", "漢字=商品名,1,3,0,0,0,20",
                                              "メーカー=メーカー,1,4,1,1,0,9", "品番=品番,1,5,0,0,0,15", "売価=売価,1,6,0,1,0,9"},
                                             strSQL:="UPDATE SNAME SET VALUE1 = 1, VALUE2 = 1 WHERE MAIN = 999 AND SUB = 275;")
        Try
            SubRead(frmMain, FncCsv("1,4900000000023,新チョコ,1000,B-200,300", "1,4900000000016,チョコ改,1000,A-100,250"))
            SubKey(frmMain, 12)
            Assert.Equal({"A-100 チョコ改 250", "B-200 新チョコ 300"}, FncRows("SELECT HINBAN, HINBAN_NM, UKIN FROM HINBAN ORDER BY HINBAN"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub FailedWriteInTransaction_RollsBack_AndTheNextRunStillStarts()
        Dim frmMain As mFrmMT1280 = FncWrite({"店舗=店舗,1,1,1,1,0,5", "商品=商品,1,2,0,1,1,13", "適正在庫=適正在庫,1,3,0,1,0,13"},
                                             "1,4900000000023,1000000000000")
        Try
            ' A second F12 shows the same error again, so the screen still runs after the
            ' rollback, and SSYOHN stays empty.
            SubKey(frmMain, 12)
            Assert.Equal({"実行中にエラーが発生しました。", "実行中にエラーが発生しました。"}, gstrMessages)
            Assert.Empty(FncRows("SELECT CD FROM SSYOHN"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    'The send file refuses store 1: the row stops there and is reported, store 2 is not written
    <Fact>
    Public Sub FailedStore_StopsTheRow_AndIsReported()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem.Skip(1).Concat({"店舗=店舗,0,1,1,1,0,5"}).ToArray(),
                                             strSQL:="ALTER TABLE SSYOHN ADD CONSTRAINT SSYOHN_NOT1 CHECK (TENPO <> 1);")
        Try
            ' Indexes 0 and 1 tick two stores. Store 2's write must not happen once store 1 fails.
            SubAnswer(FncStores(0, 1))
            SubClick(frmMain.lblTenpo)
            SubRead(frmMain, FncCsv("9,4900000000023,クッキー,10,100,0,300,0,180"))
            SubKey(frmMain, 12)
            Assert.Equal({"実行中にエラーが発生しました。"}, gstrMessages)
            Assert.Empty(FncRows("SELECT CD FROM SYOHN WHERE TENPO = 2"))
        Finally
            SubSQL("ALTER TABLE SSYOHN DROP CONSTRAINT SSYOHN_NOT1")
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub LastPurchase_WrittenWhenCostOrSupplierChanges_AndOnlyWhenSet()
        Dim frmMain As mFrmMT1280 = FncWrite(gstrItem, "1,4900000000023,A,10,100,0,300,0,180", "1,4900000000016,B,10,100,0,200,0,120")
        Try
            ' Only the new code 4900000000023 gets a LSIIRE row, with its supplier and its cost
            ' with and without tax.
            Assert.Equal({"4900000000023 100 180 198"}, FncRows("SELECT JAN, SIIRE, DKIN, DKINS FROM LSIIRE"))
        Finally
            SubClose(frmMain)
        End Try
        ' The new start reloads the test data, so the second part begins from the same rows.
        frmMain = FncStart(gstrItem)
        Try
            ' Turned off after start-up, where it replaces the value read from the settings. The
            ' changed supplier and cost that follow must then leave LSIIRE empty.
            gobjCommDB.Xml初期設定.Xml最終仕入Set = "0"
            SubRead(frmMain, FncCsv("1,4900000000016,B,10,200,0,200,0,100"))
            SubKey(frmMain, 12)
            Assert.Empty(FncRows("SELECT JAN FROM LSIIRE"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub History_Mode1New_2Changed_4ChangedWithOldDeleteDate_OffWithoutSetting()
        Dim frmMain As mFrmMT1280 = FncWrite(gstrItem, "1,4900000000023,A,10,100,0,300,0,180", "1,4900000000016,B,10,100,0,200,0,120",
                                             "1,4900000000047,C,10,100,0,100,0,50")
        Try
            ' The new code gets mode 1, the changed existing code mode 2, and 4900000000047 mode
            ' 4.
            Assert.Equal({"4900000000016 2 1", "4900000000023 1 1", "4900000000047 4 1"}, FncRows("SELECT CD, PRMODE, TANTO FROM SYOHNPR ORDER BY CD"))
        Finally
            SubClose(frmMain)
        End Try
        ' With VALUE1 of this SNAME row set to 0, the same kind of change writes no SYOHNPR row.
        frmMain = FncStart(gstrItem, strSQL:="UPDATE SNAME SET VALUE1 = 0 WHERE MAIN = 999 AND SUB = 32;")
        Try
            SubRead(frmMain, FncCsv("1,4900000000016,B,10,100,0,200,0,120"))
            SubKey(frmMain, 12)
            Assert.Empty(FncRows("SELECT CD FROM SYOHNPR"))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

End Class
