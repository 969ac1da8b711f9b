' Handles the form's startup and keyboard input. On Load it records the version and startup path,
' starts the shared common-DB object, and opens or reuses the database connection. It then gives
' that connection and the common-DB object to each master-data helper, stores the system start
' date, time and XML initial settings in globals, and reads two category-selection flags. On Shown
' it reads the screen definition, builds the header and function-key bars, saves the key states in
' Fkey for subFkey_Function to restore, and repeats the staff lookup until a positive staff number
' is shown. KeyDown and KeyUp switch the bar display on Shift and pass F1–F24 to the bar control.
Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form

#Region " 定数宣言 "
#End Region
#Region " 構造体宣言 "
#End Region
#Region " メンバー変数宣言 "

#End Region
#Region " プロパティ宣言 "
#End Region
    ''' <summary>
    ''' Each failed startup step ends the program with End, so no later setup runs on a half-built
    ''' state.
    ''' </summary>
    Private Sub mFrmMT1280_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------------
        'バージョン取得
        '------------------------------
        gstrVER = "Ver " & Me.ProductVersion
        '------------------------------
        '実行パス取得
        '------------------------------
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath

        ' The path is set before the startup call below so the common-DB object already holds it
        ' when it starts.
        gobjCommDB.mstrPATH = gstrAPL_PATH
        '------------------------------
        '開始処理
        '------------------------------
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        '------------------------------
        'データベースオープン
        '------------------------------
        If mcnnMate.State = ConnectionState.Closed Then
            ' If the form's connection is closed, the common-DB object opens one, the form adopts
            ' it and mblnDBOpen becomes True to mark that it was opened here. Otherwise the form's
            ' existing connection is pushed into the common-DB object and mblnDBOpen is False.
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True

        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper below gets the same connection object from gobjCommDB, so all of them work
        ' on the one connection chosen above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohnH.mcnnMate = gobjCommDB.mcnnMate
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate
        gobjLastSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSYOHNPR.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate

        ' Each helper also gets a reference to gobjCommDB. The store-selection form takes it
        ' through a field named gobjcommDB, not mobjcommDB.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohnH.mobjcommDB = gobjCommDB
        gFrm店舗選択.gobjcommDB = gobjCommDB
        gobjLastSiire.mobjcommDB = gobjCommDB
        gobjSYOHNPR.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB

        ' The start date and time are read only after this call, which fills mintSYSDATE and
        ' mintSYSDATE_Time.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '---------------------------------------
        '初期値取得
        '---------------------------------------
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)          '会社
        ' Numeric settings here and below go through CInt, CLng or CBool. An empty or non-numeric
        ' setting makes the conversion throw, which stops Load.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)          '店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称                '名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)          '端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称            '端末
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)          '担当者
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH

        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH

        '//101026
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG


        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)            '端末Level
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)            '担当Level
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)          'メンテMode

        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        '//131029
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        '//121010
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        '//160519
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)          '檢索

        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)          '処理店舗

        '//140207
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        '// 20120712
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)          '週開始曜日

        '//131217 下代表示
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)

        '//120927
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

        '　選択FLAG初期化
        gintHinban_Syori = 0
        ' Both flags start at 0, so they keep that value when the lookup below finds nothing.
        gintHinban_Update = 0
        '---------------------------------------
        'スーパー環境マスタ読込
        '---------------------------------------
        With gobjSname
            ' The lookup key is company gintIni会社, main code 999 and sub code 275. On success
            ' VALUE1 and VALUE2 become the two flags, and CType rounds decimals to the nearest
            ' even integer, e.g. 1.5 gives 2 and 2.5 gives 2.
            .mudtSNAME(0).mintKAISYA = gintIni会社  '会社コード
            .mudtSNAME(0).mintMAIN = 999            '処理コード(カテゴリ)
            .mudtSNAME(0).mlngSUB = 275             '処理コード(カテゴリ品番を選択チェックした時色を変える)
            If .fncその他名_get() = True Then
                gintHinban_Syori = CType(.mudtSNAME(0).mdecVALUE1, Integer)
                gintHinban_Update = CType(.mudtSNAME(0).mdecVALUE2, Integer)
            End If
        End With

    End Sub

    Private Sub FrmMT1280_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intI As Integer
        ' Clears mbln有効 entries 0 through 80, 81 entries in all, before the screen definition is
        ' read.
        For intI = 0 To 80
            gobjSyohn.mbln有効(intI) = False
        Next
        Call subXml_画面定義_Read()

        ' When item 2 of the screen definition has intFlag 1, both store labels are hidden.
        If gudt項目Data(2).intFlag = 1 Then
            lblTenpo.Visible = False
            lblTenpoNM.Visible = False
        End If

        ' 画面の初期化
        Me.CntHP.mcntHP_Init()
        Me.CntFP.mcntFP_Init()

        ' Header slots 0 to 2 hold the title, name and version, and slots 3 to 8 hold caption and
        ' value pairs. Format "####0" drops leading zeros but keeps one digit, e.g. 7 gives "7"
        ' and 0 gives "0".
        Me.CntHP.mcntHP_NAME(0) = gHeaderTitle
        Me.CntHP.mcntHP_NAME(1) = gstrName
        Me.CntHP.mcntHP_NAME(2) = gstrVER
        Me.CntHP.mcntHP_NAME(3) = "店舗番号:"
        Me.CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        Me.CntHP.mcntHP_NAME(5) = "端末番号:"
        Me.CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        Me.CntHP.mcntHP_NAME(7) = "担当者:"
        Me.CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        Me.CntHP.mcntHP_Disp()

        ' Slots 1 to 12 carry labels F1 to F12. Slots 13, 17 and 21 carry "F1 ", "F5 " and "F9 ",
        ' which is 12 plus the key number, a second bank shown when Shift switches the bar to
        ' display mode 2.
        Me.CntFP.mcntFPblnF_FUNC(0) = True
        Me.CntFP.mcntFPblnF_FUNC(1) = True
        Me.CntFP.mcntFPstrL_NAME(1) = "F1"
        Me.CntFP.mcntFPstrB_NAME(1) = "終了"
        Me.CntFP.mcntFPcolBColor(1) = Color.LightCoral
        Me.CntFP.mcntFPcolFColor(1) = Color.Black

        Me.CntFP.mcntFPblnF_FUNC(3) = True
        Me.CntFP.mcntFPstrL_NAME(3) = "F3"
        Me.CntFP.mcntFPstrB_NAME(3) = "中止"
        Me.CntFP.mcntFPcolBColor(3) = Color.LightPink
        Me.CntFP.mcntFPcolFColor(3) = Color.Red

        Me.CntFP.mcntFPblnF_FUNC(5) = True
        Me.CntFP.mcntFPstrL_NAME(5) = "F5"
        Me.CntFP.mcntFPstrB_NAME(5) = "ｴﾗｰ表示"
        Me.CntFP.mcntFPcolBColor(5) = gcolBフリー
        Me.CntFP.mcntFPcolFColor(5) = gcolFフリー

        Me.CntFP.mcntFPblnF_FUNC(6) = True
        Me.CntFP.mcntFPstrL_NAME(6) = "F6"
        Me.CntFP.mcntFPstrB_NAME(6) = "ｴﾗｰ印字"
        Me.CntFP.mcntFPcolBColor(6) = gcolB新規
        Me.CntFP.mcntFPcolFColor(6) = gcolF新規

        Me.CntFP.mcntFPblnF_FUNC(7) = True
        Me.CntFP.mcntFPstrL_NAME(7) = "F7"
        Me.CntFP.mcntFPstrB_NAME(7) = "ｴﾗｰＰＤＦ"
        Me.CntFP.mcntFPcolBColor(7) = gcolB変更
        Me.CntFP.mcntFPcolFColor(7) = gcolF変更

        Me.CntFP.mcntFPblnF_FUNC(8) = True
        Me.CntFP.mcntFPstrL_NAME(8) = "F8"
        Me.CntFP.mcntFPstrB_NAME(8) = "ｴﾗｰＣＳＶ"
        Me.CntFP.mcntFPcolBColor(8) = gcolB削除
        Me.CntFP.mcntFPcolFColor(8) = gcolF削除

        Me.CntFP.mcntFPblnF_FUNC(9) = True
        Me.CntFP.mcntFPstrL_NAME(9) = "F9"
        Me.CntFP.mcntFPstrB_NAME(9) = "定義確認"
        Me.CntFP.mcntFPcolBColor(9) = gcolB印字
        Me.CntFP.mcntFPcolFColor(9) = gcolF印字

        Me.CntFP.mcntFPblnF_FUNC(10) = True
        Me.CntFP.mcntFPstrL_NAME(10) = "F10"
        Me.CntFP.mcntFPstrB_NAME(10) = "読込"
        Me.CntFP.mcntFPcolBColor(10) = Color.LightGray
        Me.CntFP.mcntFPcolFColor(10) = Color.Black

        Me.CntFP.mcntFPblnF_FUNC(11) = True
        Me.CntFP.mcntFPstrL_NAME(11) = "F11"
        Me.CntFP.mcntFPstrB_NAME(11) = "検索"
        Me.CntFP.mcntFPcolBColor(11) = Color.LightGray
        Me.CntFP.mcntFPcolFColor(11) = Color.Black

        Me.CntFP.mcntFPblnF_FUNC(12) = True
        Me.CntFP.mcntFPstrL_NAME(12) = "F12"
        Me.CntFP.mcntFPstrB_NAME(12) = "実行"
        Me.CntFP.mcntFPcolBColor(12) = Color.WhiteSmoke
        Me.CntFP.mcntFPcolFColor(12) = Color.DarkGreen

        Me.CntFP.mcntFPblnF_FUNC(13) = True
        Me.CntFP.mcntFPstrL_NAME(13) = "F1 "
        Me.CntFP.mcntFPstrB_NAME(13) = "担当者"
        Me.CntFP.mcntFPcolBColor(13) = Color.LightGray
        Me.CntFP.mcntFPcolFColor(13) = Color.Black

        Me.CntFP.mcntFPblnF_FUNC(21) = True
        Me.CntFP.mcntFPstrL_NAME(21) = "F9 "
        Me.CntFP.mcntFPstrB_NAME(21) = "定義変更"
        Me.CntFP.mcntFPcolBColor(21) = Color.LightPink
        Me.CntFP.mcntFPcolFColor(21) = Color.Red

        Me.CntFP.mcntFPblnF_FUNC(17) = True
        Me.CntFP.mcntFPstrL_NAME(17) = "F5 "
        Me.CntFP.mcntFPstrB_NAME(17) = "設定"
        Me.CntFP.mcntFPcolBColor(17) = Color.LightGray
        Me.CntFP.mcntFPcolFColor(17) = Color.Black


        ' ファンクション情報の保存
        For intI = 1 To 24
            ' Saves enabled flags 1 to 24, not slot 0, into Fkey. subFkey_Function copies them
            ' back, so only changes made before this copy can be restored.
            Fkey(intI) = Me.CntFP.mcntFPblnF_FUNC(intI)
        Next

        ' ファンクション情報の表示
        Me.CntFP.cntsubFP_Disp(1)

        Call sub画面初期化()

        mblnChk_Cancel = False


        Call subTANTO_Get(False)                '//141022
        Me.CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        ' The loop reads header slot 8, so it ends only once subTANTO_Get leaves a positive number
        ' there. CLng throws if the slot holds non-numeric text.
        Do While (CLng(Me.CntHP.mcntHP_NAME(8)) <= 0)
            Call subTANTO_Get(False)            '//141022

        Loop
        Me.CntHP.mcntHP_Disp()

        ' Both checkboxes are checked before SubDataTable_set runs.
        Me.chkNEW.Checked = True
        Me.chkUPDATE.Checked = True

        SubDataTable_set()

    End Sub
    ''' <summary>
    ''' Restores the function-key states saved on Shown and redraws the bar in display mode 1.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer

        For intI = 1 To 24
            Me.CntFP.mcntFPblnF_FUNC(intI) = Fkey(intI)
        Next

        ' ファンクション情報の表示
        Me.CntFP.cntsubFP_Disp(1)

    End Sub

    ''' <summary>
    ''' Stores in mconCONTROL whichever control is active when a text box loses focus.
    ''' </summary>
    Private Sub subTextBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mconCONTROL = Me.ActiveControl
    End Sub

    ''' <summary>
    ''' Shift switches the bar to display mode 2. F1 to F24 map to numbers 1 to 24 by subtracting
    ''' Keys.F1 and adding 1, e.g. F5 gives 5, and that number goes to cntFkey_Down_Chk.
    ''' </summary>
    Private Sub FrmMT1280_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.ShiftKey Then
            Call Me.CntFP.cntsubFP_Disp(2)      'ボタンff
        ElseIf Keys.F1 <= e.KeyCode And e.KeyCode <= Keys.F24 Then
            Call Me.CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        ElseIf e.KeyCode = Keys.Home Then
        End If
    End Sub

    Private Sub subFocus実行(ByVal intTabIndex As Integer)

    End Sub

    ''' <summary>
    ''' Releasing Shift returns the bar to display mode 1, and every key-up is marked handled.
    ''' </summary>
    Private Sub FrmMT1280_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.ShiftKey Then
            Call Me.CntFP.cntsubFP_Disp(1)      'ボタンff
        End If

        e.Handled = True
    End Sub


    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

    End Sub

End Class
