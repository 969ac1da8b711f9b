'担当者(Shift+F1、パスワード、起動時の未登録)、対象店舗の選択
Public Class StaffStoreTests

    '担当者マスターの一覧でコードを選んでOK
    Private Function FncChoose(ByVal strCD As String) As Func(Of Form, Boolean)
        ' Selects the staff list item whose text is the given code, then accepts the dialog.
        Return FncDo(Sub(frmDialog) FncControls(Of ListView)(frmDialog)(0).Items.Cast(Of ListViewItem)().First(Function(lviItem) lviItem.Text = strCD).Selected = True)
    End Function

    Private Function FncPassWord(ByVal strPassWord As String) As Func(Of Form, Boolean)
        Return FncDo(Sub(frmDialog) FncControls(Of TextBox)(frmDialog)(0).Text = strPassWord)
    End Function

    <Fact>
    Public Sub ShiftF1_StaffWithPassword_WrongOneSaysSoAndReopensLookup()
        Dim frmMain As mFrmMT1280 = FncStart()
        Try
            ' Answers in order: choose 2, wrong password 9999, the lookup reopens, choose 2 again,
            ' right password 1234.
            SubAnswer(FncChoose("2"), FncPassWord("9999"), FncChoose("2"), FncPassWord("1234"))
            SubKey(frmMain, 1, True)
            Assert.Equal({"パスワードが違います。担当者入力できません"}, gstrMessages)
            ' The code is shown zero-padded to five digits.
            Assert.Equal({"00002", "佐藤　花子"}, {frmMain.CntHP.mcntHP_NAME(8), frmMain.CntHP.mcntHP_NAME(9)})
            Assert.Equal(2L, glngIni担当者)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub UnknownStaffAtStart_ShowsUnregisteredAndOpensLookup()
        Dim strTitle As String = ""
        SubAnswer(FncDo(Sub(frmDialog) strTitle = frmDialog.Text, 1))
        ' Staff 00099 is not in the master, so the lookup opens during start-up, before FncStart
        ' returns.
        Dim frmMain As mFrmMT1280 = FncStart(strStaff:="00099")
        Try
            Assert.Equal("担当者マスター", strTitle)
            Assert.Equal("担当者未登録", frmMain.CntHP.mcntHP_NAME(9))
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub StoreSelection_TickedNamesAppearInLabel()
        Dim frmMain As mFrmMT1280 = FncStart()
        Try
            ' Ticks the first and third stores (indexes 0 and 2); the label lists each chosen name
            ' followed by a comma.
            SubAnswer(FncStores(0, 2))
            SubClick(frmMain.lblTenpo)
            Assert.Equal("本店,港店,", frmMain.lblTenpoNM.Text)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

End Class
