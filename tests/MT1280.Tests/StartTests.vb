'起動、F3 中止、F1 終了
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsHeaderAndKeys_WritesDefaultDefinition()
        ' Start-up writes a default definition file when none exists.
        Dim frmMain As mFrmMT1280 = FncStart()
        Try
            With frmMain.CntHP
                Assert.Equal({"本部　商品管理", "1", "1", "1", "山田　太郎"}, {.mcntHP_NAME(1), .mcntHP_NAME(4), .mcntHP_NAME(6), .mcntHP_NAME(8), .mcntHP_NAME(9)})
            End With
            With frmMain.CntFP
                Assert.Equal({"終了", "検索", "担当者", "定義変更"}, {.mcntFPstrB_NAME(1), .mcntFPstrB_NAME(11), .mcntFPstrB_NAME(13), .mcntFPstrB_NAME(21)})
                ' F10 and F12 stay off until a file has been checked and read.
                Assert.Equal({True, True, True, False, False}, {.mcntFPblnF_FUNC(1), .mcntFPblnF_FUNC(11), .mcntFPblnF_FUNC(13), .mcntFPblnF_FUNC(10), .mcntFPblnF_FUNC(12)})
            End With
            Assert.True(File.Exists(gstrDefinitionFile))
            Assert.Equal("商品ＣＳＶ取込  処理", frmMain.lblTiTle.Text)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub F3_ClearsFileNameAndCounts()
        ' The definition has no kind line, so both rows count as data and the count is 2.
        Dim frmMain As mFrmMT1280 = FncStart({"商品=商品,1,1,0,1,1,13"})
        Try
            SubAnswer(FncFile(FncCsv("4900000000016", "4900000000023")))
            SubKey(frmMain, 11)
            Assert.Equal("2", frmMain.lblRead_Co.Text)
            SubKey(frmMain, 3)
            Assert.Equal({"", ""}, {frmMain.txtCSV_File.Text, frmMain.lblRead_Co.Text})
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub F1_SavesStaffAndLevel_ClosesDatabase()
        Dim frmMain As mFrmMT1280 = FncStart()
        ' F1 closes the form itself, so this test has no Try/Finally.
        SubKey(frmMain, 1)
        Dim strIni As String = File.ReadAllText(Path.Combine(gstrIni, "初期設定.xml"))
        ' Staff is saved zero-padded to five digits and the staff level as 9.
        Assert.Contains("<Xml担当者>00001</Xml担当者>", strIni)
        Assert.Contains("<Xml担当Level>9</Xml担当Level>", strIni)
        Assert.Equal(ConnectionState.Closed, mcnnMate.State)
    End Sub

End Class
