' Maintains product master records for one or more stores from rows already loaded into gudtSYOHN.
' Each valid row and its matching order-product record are written inside a database transaction.
' A run starts in sub実行処理, which reads the insert and update checkboxes and, unless stores come
' from each row, builds the 1-based gintTenpo list from the store picker. sub実行処理_Main then walks
' the rows and calls FncWrite_Item_main for each one. That method reads the order-product record
' into gblnSyohnH_Get and chooses FncSyohn_Insert or FncSyohn_UpDate, and both share one
' transaction with FncSYOHNH_Syori_Main by handing gobjSyohn's mtrnOracle to gobjSyohnH.
Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form

    '=============================================================================
    'ユーザー定義関数
    '   機能      :担当存在チェック処理
    '              
    '   返り値    :True  - 正常(セット),False - 対象コード無し
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------
    Private Function FncTanto_Check(ByVal lngCD As Long) As Boolean

        Dim blnFlag As Boolean = True

        Dim drRow As DataRow = Nothing

        Dim objKEY(0) As Object

        ' A zero code counts as valid, so an empty entry passes; only a non-zero code missing from
        ' gdtbTanto fails.
        If lngCD = 0 Then
            Return blnFlag
        End If

        objKEY(0) = lngCD

        ' Rows.Find needs gdtbTanto to have a one-column primary key, since the key array holds
        ' just the code.
        drRow = gdtbTanto.Rows.Find(objKEY)

        If drRow Is Nothing Then
            blnFlag = False
        End If

        Return blnFlag

    End Function
    '=============================================================================
    'ユーザー定義関数
    '   機能      :品種存在チェック処理
    '              
    '   返り値    :True  - 正常(セット),False - 対象コード無し
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------
    Private Function FncSName_Check(ByVal intMain As Integer, ByVal intSub As Integer) As Boolean

        Dim blnFlag As Boolean = True

        Dim drRow As DataRow = Nothing

        Dim objKEY(1) As Object

        ' Only the sub code is tested for zero, so with intSub = 0 the check passes whatever
        ' intMain is.
        If intSub = 0 Then
            Return blnFlag
        End If

        objKEY(0) = intMain
        objKEY(1) = intSub

        ' The lookup needs a two-column primary key in gdtbSname, main code first and sub code
        ' second, matching the array order.
        drRow = gdtbSname.Rows.Find(objKEY)

        If drRow Is Nothing Then
            blnFlag = False
        End If

        Return blnFlag

    End Function
    '追加 2010/12/02 START*******************************************
    '-----------------------------------------------------------------------------
    '           PROCEDURE   :   日付チェック処理
    '              
    '           RETURN      :   True     正常(セット),False    異常
    '           MEMO        :   年月 
    '-----------------------------------------------------------------------------
    Private Function FncDate_Check(ByVal intdate As Integer) As Boolean
        Dim blnFlag As Boolean = True

        ' Zero means no date was entered and is accepted.
        If intdate = 0 Then
            Return True
        End If
        ' The number is formatted as four year digits, two month digits and two day digits with
        ' slashes, and IsDate decides; a month of 13 or a day of 32 fails, and a value with fewer
        ' than eight digits is padded with leading zeros before the test.
        If IsDate(Format(intdate, "0000/00/00")) = True Then
        Else
            blnFlag = False
        End If
        Return blnFlag
    End Function
    '追加 2010/12/02 END*********************************************
    '=============================================================================
    'ユーザー定義関数
    '   機能      : ｸﾘｯｸイベント処理
    '              : 
    '   返り値    : なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------
    Private Sub lblTenpo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTenpo.Click

        Dim WW_Cnt As Integer

        ' The picker is a shared form instance, so its selection (mudtTENPO_SET, mintTenpo_Max) is
        ' still there after the dialog closes, and sub実行処理 reads it again later.
        With gFrm店舗選択
            '---------------------------------------------------------
            '①店舗選択ボタン押下時、店舗選択画面を起動する
            '---------------------------------------------------------
            .gobjcommDB = gobjCommDB
            .mint店舗選択 = 10
            .mintGroup_S = 0
            .mintTenpo_E = 99999

            .gobjcommDB.mbln起動終了No_Log = True
            ' ShowDialog blocks until the picker closes; mblnOutFlag then tells whether the user
            ' confirmed a selection.
            .ShowDialog()
            '---------------------------------------------------------
            '②選択された店舗をラベルに反映する
            '---------------------------------------------------------
            If .mblnOutFlag = True Then

                Dim strWORK As String

                strWORK = ""
                ' Each ticked store's trimmed name is appended with a trailing comma, so two picks
                ' give "A,B,"; with none ticked the label is cleared.
                For WW_Cnt = 0 To .mintTenpo_Max - 1
                    If .mudtTENPO_SET(WW_Cnt).blnTSEL = True Then
                        strWORK = strWORK & .mudtTENPO_SET(WW_Cnt).strTNM.Trim & ","
                    End If
                Next
                Me.lblTenpoNM.Text = strWORK
            End If
        End With
    End Sub

    '=============================================================================
    'ユーザー定義関数
    '   機能      : 発注商品ファイルからのデータ取得処理
    '              : 
    '   返り値    : True-->正常 False-->異常
    '   機能説明  : 発注商品ファイルからデータ取得を行う
    '   備考      :
    '-----------------------------------------------------------------------------
    Private Function FncSYOHNH_Get(ByVal intTenpo As Integer, _
                                    ByVal lngCD As Long) As Boolean

        Dim blnFlag As Boolean = True

        With gobjSyohnH

            '商品構造体 及び 読込データエリアクリア
            .sub発注商品_Clear_All()

            '検索キー項目のセット
            .mudtSYOHN_H(0).mintKAISYA = gintIni会社
            .mudtSYOHN_H(0).mintTENPO = intTenpo
            .mudtSYOHN_H(0).mlngCD = lngCD

            ' The clear above keeps keys and data from an earlier read out of this one. The read's
            ' result is returned as is, and FncWrite_Item_main stores it in gblnSyohnH_Get.
            blnFlag = .fnc発注商品_get()

        End With

        Return blnFlag

    End Function
    '=============================================================================
    'ユーザー定義関数
    '   機能      : 発注商品ファイル更新処理
    '              : 
    '   返り値    : 
    '   機能説明  : 発注商品ファイルの更新処理を行う
    '   備考      :
    '-----------------------------------------------------------------------------
    Private Function FncSYOHNH_Syori_Main(ByVal intLine As Integer) As Boolean

        '発注量の更新項目を設定する
        '   項目
        '       ・発注数(総数或は、小売数)
        '       ・倉庫

        '更新対象項目
        '   項目
        '       ・発注数(総数或は、小売数)
        '       ・倉庫


        Dim blnFlag As Boolean = True

        '対象項目が一つも選択されていない時、更新しない
        If gudt項目Data(76).intFlag = 0 And _
           gudt項目Data(77).intFlag = 0 Then
            ' Items 76 and 77 are the only fields this method can write; with neither flag on it
            ' returns True without building SQL, so the caller still commits.
            Return blnFlag
        End If

        Dim sWork_スポット As String

        Dim dec在庫数 As Decimal
        Dim int納品日 As Integer
        Dim int発注日 As Integer
        Dim intTENPO As Integer
        Dim lngCd As Long

        Dim blnSOUSIN As Boolean

        blnSOUSIN = False

        ' These values come from the row, whose mintTENPO FncWrite_Item_main may have overwritten
        ' with the store currently being processed.
        intTENPO = gudtSYOHN(intLine).mintTENPO
        lngCd = gudtSYOHN(intLine).mlngCD

        int発注日 = gudtSYOHN(intLine).mintHATEN
        dec在庫数 = gudtSYOHN(intLine).mdecTZAIKO
        int納品日 = gudtSYOHN(intLine).mintDELDATE

        With gobjSyohnH

            '商品構造体 及び 読込データエリアクリア
            .sub発注商品_Clear_All()

            'メニュー表示切換確認日時
            .mobjcommDB.mintSYSDATE = Format(Now, "yyyyMMdd")
            ' Together with the line above, this stores the current time as an eight-digit
            ' year-month-day number and a six-digit hour-minute-second number.
            .mobjcommDB.mintSYSDATE_Time = Format(Now, "HHmmss")

            ' Every optional field flag is switched off first, so only 5 (from item 76) and 7
            ' (from item 77) can be turned back on below.
            .mbln有効(4) = False    'ｽﾎﾟｯﾄ区分_区分
            .mbln有効(5) = False    '発注日
            .mbln有効(6) = False    '発注数
            .mbln有効(7) = False    '在庫数
            .mbln有効(8) = False    '納品数
            .mbln有効(9) = False    '数量０フラグ

            '検索キー項目のセット
            .mudtSYOHN_H(0).mintKAISYA = gintIni会社
            .mudtSYOHN_H(0).mintTENPO = intTENPO
            .mudtSYOHN_H(0).mlngCD = lngCd

            If gudt項目Data(76).intFlag = 1 Then
                .mbln有効(5) = True
                .mudtSYOHN_H(0).mintHATEN = int発注日
            End If


            If gudt項目Data(77).intFlag = 1 Then
                ' The stock count is stored as a Double in the order record, converted from the
                ' row's Decimal.
                .mbln有効(7) = True
                '発注数(小売)
                .mudtSYOHN_H(0).mdblTZAIKO = Convert.ToDouble(dec在庫数)
            End If


            '更新者TNO
            .mudtSYOHN_H(0).mintTNMTNO = gintIni端末
            .mudtSYOHN_H(0).mstrPGMID = gstrPGMID

            sWork_スポット = ""

            ' A delivery date on the row turns the write into a delete of the existing order
            ' record, and if none was read no SQL is built. Without a delivery date, an existing
            ' record is updated and a missing one is inserted. gblnSyohnH_Get comes from the read
            ' FncWrite_Item_main made for this same store and code.
            If int納品日 > 0 Then

                If gblnSyohnH_Get Then
                    .Sub発注商品_削除_SQL(sWork_スポット)
                End If


            Else
                If gblnSyohnH_Get Then
                    '発注商品ファイルの変更更新SQL作成
                    .Sub発注商品_変更_SQL(sWork_スポット)
                Else
                    '発注商品ファイルの新規更新SQL作成
                    .Sub発注商品_新規_SQL(sWork_スポット)
                End If
            End If


            ' The caller assigns gobjSyohnH.mtrnOracle before calling here and commits or rolls
            ' back afterwards; this method does neither.
            blnFlag = .FncSQL_write_Exec_No(sWork_スポット)

        End With

        Return blnFlag

    End Function

    '------------------------------------------------------------------
    'GOT Focus時のテキストボックスの選択状態にする CALL BY ｲﾍﾞﾝﾄ
    '------------------------------------------------------------------
    Private Sub subTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'マウスクリック時に、テキストを全選択する
        CType(sender, System.Windows.Forms.TextBox).SelectAll()

    End Sub
    '------------------------------------------------------------------
    'ＰＤＦファイル出力処理
    '   返り値      :   Integer - 0:正常終了  1:対象ファイル無し  2:ファイル存在
    '------------------------------------------------------------------
    Private Function FncPDFFile_Out() As Integer

        ' Both the title and the file name strip full-width (U+3000) and ASCII spaces from
        ' gHeaderTitle, so a title "商品 一覧" gives the file name "商品一覧_" followed by gstrPGMID and
        ' ".PDF".
        Dim intRtn As Integer

        'ＰＤＦファイルタイトルをセット
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, ChrW(&H3000), ""), " ", "") & "ＰＤＦ書出し"
        '出力ファイルパスセット
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        'ＰＤＦファイル名を作成
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, ChrW(&H3000), ""), " ", "") & "_" & gstrPGMID & ".PDF"
        '出力ファイルフィルター
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        '出力ファイルの判定文字列
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        'PDFファイル書出し呼び出し
        gobjCommDB.pfcCSV_Write_Main()

        '帳票InstanceとPDFファイル書出しのResult値を取得
        intRtn = gobjCommDB.mintCSV_Write_Status

        'Return値による処理分岐
        'Result値
        Select Case intRtn
            ' Each status maps to one message number fetched through FncGET_MSG. If the fetch
            ' fails, the footer is still shown, with whatever mcntFPstrMsg held before.
            Case 0          '正常終了時、ファイル出力メッセージをセット
                If gobjCommDB.FncGET_MSG(29, 29) = True Then
                    '出力完了メッセージ
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1

                End If

                'フッターにメッセージ表示
                CntFP.cntsubFP_Disp(5)

            Case 1          'キャンセル時、キャンセルメッセージをセット
                If gobjCommDB.FncGET_MSG(21, 21) = True Then
                    '取消し完了メッセージ
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1

                End If
                'フッターにメッセージ表示
                CntFP.cntsubFP_Disp(5)

            Case 2          '同名ファイル存在時、エラーメッセージをセット
                If gobjCommDB.FncGET_MSG(22, 22) = True Then
                    '削除失敗メッセージ
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1

                End If
                'フッターにメッセージ表示
                CntFP.cntsubFP_Disp(5)

            Case Else       'その他エラー時、汎用エラーメッセージをセット
                If gobjCommDB.FncGET_MSG(20, 20) = True Then
                    '汎用エラーメッセージ
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                'フッターにメッセージ表示
                CntFP.cntsubFP_Disp(5)

        End Select

        ' The raw status is returned so a caller can tell cancel and an existing file apart from
        ' success.
        Return intRtn

    End Function
    '*******************************************************************************
    'subprogram 変更SUB
    '   機能      : 各処理分岐MAIN
    '           
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    '-------------------------------------------------------------------------------
    Private Sub sub実行処理()

        '登録/更新フラグのセット
        gblnInsert = Me.chkNEW.Checked
        ' The flags are read once per run, and FncWrite_Item_main checks them for every row and
        ' store.
        gblnUpdate = Me.chkUPDATE.Checked

        '対象店舗ID
        If gudt項目Data(2).intFlag = 1 Then

            'パラメータ設定されている場合

            'メイン処理
            sub実行処理_Main()

        Else
            '店舗指定がされていない場合

            '指定店舗数が０ 
            If gFrm店舗選択.mintTenpo_Max = 0 Then
                ' Returns without processing when the picker lists no stores at all.
                MsgBox("対象店舗が設定されていません。")
                Return

            Else

                With gFrm店舗選択

                    Dim volCnt_W As Integer

                    '店舗数作成（最大数も含む）
                    gintTenpo_max = 0
                    ' gintTenpo is filled from index 1 and index 0 is left unused. With five
                    ' listed stores and the third unticked, gintTenpo(1) to gintTenpo(4) hold the
                    ' codes of stores 1, 2, 4 and 5, and gintTenpo_max is 4. If stores are listed
                    ' but none is ticked, gintTenpo_max stays 0 and the per-store loop in
                    ' FncWrite_Item_main runs zero times.
                    For volCnt_W = 0 To .mintTenpo_Max - 1

                        '指定店舗数が飛んでいる場合の為の対処（ for文 ）
                        ' 例：1～123まで指定して、120を取消
                        '       1,2,3,5....120,121,122,123
                        If .mudtTENPO_SET(volCnt_W).blnTSEL = True Then

                            gintTenpo_max = gintTenpo_max + 1
                            ' ReDim Preserve grows the array by one each time, keeping the codes
                            ' already stored.
                            ReDim Preserve gintTenpo(gintTenpo_max)

                            gintTenpo(gintTenpo_max) = .mudtTENPO_SET(volCnt_W).intCd

                        End If
                    Next

                End With

                'メイン処理
                sub実行処理_Main()


            End If
        End If


    End Sub

    '*******************************************************************************
    'subprogram 変更SUB
    '   機能      : 各処理分岐MAIN
    '           
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    '-------------------------------------------------------------------------------
    Private Sub sub実行処理_Main()
        '------------------------------------------------
        '①エラーで無い データ分 更新/登録
        '------------------------------------------------
        Dim intMax As Integer
        Dim intLine_Cnt As Integer
        Dim blnFlag As Boolean

        '読込件数
        intMax = CInt(Me.lblRead_Co.Text)

        blnFlag = True

        gintWrite_Co = 0                        '店舗マスタメンテ書込件数
        gintTouroku_Co = 0                      '登録処理件数

        CntFP.mcntFPintPbar(0) = intMax         'ﾌﾟﾛｸﾞﾚｽﾊﾞｰＭＡＸセット
        CntFP.mcntFPintPbar(1) = 0              'ﾌﾟﾛｸﾞﾚｽﾊﾞｰカウントクリア
        CntFP.cntsubFP_Disp(6)                  'ﾌﾟﾛｸﾞﾚｽﾊﾞｰ表示

        ' Rows are 1-based up to the count shown in lblRead_Co. Rows with a non-zero mintERR are
        ' skipped but still advance the progress bar. The first failing row ends the loop, and the
        ' rows after it stay unwritten.
        For intLine_Cnt = 1 To intMax

            'データセット済み？
            If gudtSYOHN(intLine_Cnt).mintERR = 0 Then

                gintWrite_Co = gintWrite_Co + 1
                blnFlag = FncWrite_Item_main(intLine_Cnt)

                If blnFlag = True Then

                    ' The second write runs only for a row whose main write succeeded, and only
                    ' when gintHinban_Syori is 1.
                    If gintHinban_Syori = 1 Then
                        blnFlag = FncHinban_Write(intLine_Cnt)
                    End If

                End If


                If blnFlag = False Then

                    Exit For

                End If
            End If


            ' The labels refresh whenever a count is a multiple of 100. Skipped rows leave the
            ' counts unchanged, so a count resting on such a value refreshes again on each of
            ' those rows. Exact totals are written after the loop.
            If (gintWrite_Co Mod 100) = 0 Then
                lblSyori_Co.Text = Format(gintWrite_Co, "#,##0")
                lblSyori_Co.Refresh()
            End If
            If (gintTouroku_Co Mod 100) = 0 Then     '登録件数表示
                lblTouroku_Co.Text = Format(gintTouroku_Co, "#,##0")
                lblTouroku_Co.Refresh()
            End If

            '処理件数セット
            CntFP.mcntFPintPbar(1) = intLine_Cnt
            '処理件数表示
            CntFP.cntsubFP_Disp(6)

        Next

        ' blnFlag holds the result of the last row written, so True here means no row failed. Only
        ' then is the screen reset; a failure leaves the screen as it is.
        If blnFlag = True Then
            '件数表示
            Me.lblSyori_Co.Text = Format(gintWrite_Co, "#,##0")           '店舗マスタメンテ書込件数
            Me.lblTouroku_Co.Text = Format(gintTouroku_Co, "#,##0")       '登録処理件数

            MsgBox("実行処理を終了しました。")

            '画面の初期化
            sub画面初期化()
        Else

            MsgBox("実行中にエラーが発生しました。")

        End If

    End Sub


    '*******************************************************************************
    'subprogram 変更SUB
    '   機能      : 各処理分岐MAIN
    '           
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    '-------------------------------------------------------------------------------
    Private Function FncWrite_Item_main(ByVal intLine As Integer) As Boolean

        Dim blnFlag As Boolean = True

        Dim i As Integer

        With gobjSyohn

            .mintKaisya = gintIni会社

            ' With item 2 flagged, the store comes from the row itself and one write is made;
            ' otherwise the same row is written once for each store in gintTenpo.
            If gudt項目Data(2).intFlag = 1 Then

                .mintTenpo = gudtSYOHN(intLine).mintTENPO
                gudtSYOHN(intLine).mintTENPO = .mintTenpo

                .mlngCd = gudtSYOHN(intLine).mlngCD

                '発注商品ファイル読込み
                gblnSyohnH_Get = FncSYOHNH_Get(.mintTenpo, .mlngCd)

                '商品ログファイル存在チェック  追加 2013-12-02
                If .fncSyohn_Check() = True Then
                    ' An existing product is updated only when the update box is ticked, and a
                    ' missing one is inserted only when the new box is ticked; otherwise nothing
                    ' is written and blnFlag stays True. gintTouroku_Co counts attempts and rises
                    ' whether or not the write succeeded.
                    If gblnUpdate = True Then
                        '商品ファイル更新
                        blnFlag = FncSyohn_UpDate(intLine)
                        gintTouroku_Co = gintTouroku_Co + 1

                    End If
                Else
                    If gblnInsert = True Then
                        '商品ファイル新規
                        blnFlag = FncSyohn_Insert(intLine)
                        gintTouroku_Co = gintTouroku_Co + 1
                    End If
                End If

            Else

                ' Each ticked store is processed in turn for the same row; stores come from
                ' gintTenpo(1) to gintTenpo(gintTenpo_max), and a store that fails stops the rest.
                For i = 1 To gintTenpo_max
                    .mintTenpo = gintTenpo(i)

                    ' The row's store is overwritten because FncSyohn_Insert, FncSyohn_UpDate and
                    ' FncSYOHNH_Syori_Main all read it from gudtSYOHN; after the loop it holds the
                    ' last store processed.
                    gudtSYOHN(intLine).mintTENPO = .mintTenpo

                    .mlngCd = gudtSYOHN(intLine).mlngCD

                    '発注商品ファイル読込み
                    gblnSyohnH_Get = FncSYOHNH_Get(.mintTenpo, .mlngCd)

                    '商品ログファイル存在チェック  追加 2013-12-02
                    If .fncSyohn_Check() = True Then
                        If gblnUpdate = True Then
                            '商品ファイル更新
                            blnFlag = FncSyohn_UpDate(intLine)
                            gintTouroku_Co = gintTouroku_Co + 1

                        End If
                    Else
                        If gblnInsert = True Then
                            '商品ファイル新規
                            blnFlag = FncSyohn_Insert(intLine)
                            gintTouroku_Co = gintTouroku_Co + 1
                        End If
                    End If

                    If blnFlag = False Then Exit For

                Next

            End If
        End With

        Return blnFlag

    End Function
    '*******************************************************************************
    'subprogram ユーザー定義関数
    '               :   商品ファイルの更新
    '   返り値    :   BOOLEAN - True:正常終了  False:異常終了
    '   機能説明  :   発注商品マスタの登録・更新を行う
    '   備考      :   
    '-------------------------------------------------------------------------------
    Private Function FncSyohn_Insert(ByVal intLine As Integer) As Boolean

        Dim blnFlag As Boolean = True
        ' The old purchase and price values are zeroed because a new product has no prior values;
        ' FncSyohn_UpDate fills the same globals from the stored row.
        gintSIIRE_OLD = 0                           '仕入値上仮登録用バックアップ
        gdecDKIN_OLD = 0                           '値上後売価上代
        gdecDKINS_OLD = 0                           '値上後売価内税
        Call sub商品変更履歴対応("新規")
        'データ対応
        SubudtSyohn_To_gobjSyohn(intLine)

        With gobjSyohn
            ' The product row is written before any transaction begins, so the commit and rollback
            ' below cover only the send-file steps, the last-purchase step and the order-file
            ' write.
            If .fnc商品_新規() = True Then
                ' ===== PG作成 2010/11/25 START ======================================================

                If gudtSYOHN(intLine).mintDELDATE <> 0 Then

                    ' With a delivery date, the new row also goes through fnc商品_変更 before the
                    ' send-file steps.
                    If .fnc商品_変更() Then

                        '仮登録処理
                        '***************************************************************************************************************
                        '新規登録及び、変更時には、レジ系への送信処理を行う（全ての変更時に必ず実行）
                        '納品日付がある場合は、送信処理（変更）のみ
                        '納品日付がある場合は、直ぐに商品を削除するのではなく、納品日付の翌日に削除する為、その日付を送信ファイル
                        '上に登録しておく。
                        ''***************************************************************************************************************

                        .mtrnOracle = mcnnMate.BeginTransaction

                        ' This branch runs send-file step 1 and then 3; the branch without a
                        ' delivery date runs 3 and then 1 and adds fnc最終仕入登録.
                        If .Fnc送信商品ファイル処理(1) Then
                            If .Fnc送信商品ファイル処理(3) Then

                                ' Handing the transaction to gobjSyohnH lets FncSYOHNH_Syori_Main
                                ' write the order record in the same unit as the send-file steps,
                                ' so one Commit covers both.
                                gobjSyohnH.mtrnOracle = .mtrnOracle

                                If FncSYOHNH_Syori_Main(intLine) = True Then
                                    .mtrnOracle.Commit()
                                Else
                                    blnFlag = False
                                End If
                            Else
                                blnFlag = False
                            End If
                        Else
                            blnFlag = False
                        End If
                    Else
                        blnFlag = False
                    End If
                Else


                    '通常処理
                    .mtrnOracle = mcnnMate.BeginTransaction
                    If .Fnc送信商品ファイル処理(3) Then
                        If .Fnc送信商品ファイル処理(1) Then
                            If fnc最終仕入登録() Then

                                '店舗発注ファイルの納品情報の更新

                                gobjSyohnH.mtrnOracle = .mtrnOracle

                                If FncSYOHNH_Syori_Main(intLine) = True Then
                                    .mtrnOracle.Commit()
                                Else
                                    blnFlag = False
                                End If

                            Else
                                blnFlag = False
                            End If
                        Else
                            blnFlag = False
                        End If
                    Else
                        blnFlag = False
                    End If

                End If

                ' On failure the open transaction is rolled back; the Nothing checks skip the call
                ' when there is no transaction or no connection.
                If blnFlag = False AndAlso .mtrnOracle IsNot Nothing AndAlso .mtrnOracle.Connection IsNot Nothing Then .mtrnOracle.Rollback()

                ' ===== PG作成 2010/11/25 END   ======================================================
            Else
                blnFlag = False
            End If
        End With

        Return blnFlag

    End Function
    '*******************************************************************************
    'subprogram ユーザー定義関数
    '               :   商品ファイルの更新
    '   返り値    :   BOOLEAN - True:正常終了  False:異常終了
    '   機能説明  :   商品マスタの登録・更新を行う
    '   備考      :   
    '-------------------------------------------------------------------------------
    Private Function FncSyohn_UpDate(ByVal intLine As Integer) As Boolean

        Dim blnFlag As Boolean = True

        ' Clearing first keeps the keys and values of the previous row out of the read.
        gobjSyohn.sub商品_Clear_All()


        '登録モジュール CALL
        With gobjSyohn

            With .mudtSYOHN(0)
                .mintKAISYA = gintIni会社
                .mintTENPO = gudtSYOHN(intLine).mintTENPO
                .mlngCD = gudtSYOHN(intLine).mlngCD
            End With

            ' The stored row is read so its purchase price, prices and delete date can be kept in
            ' the globals below before the row's edited values are copied over them.
            gobjSyohn.fnc商品_get()


            gintSIIRE_OLD = gobjSyohn.mudtSYOHN(0).mintSIIRE           '仕入値上仮登録用バックアップ
            gdecDKIN_OLD = gobjSyohn.mudtSYOHN(0).mdecDKIN            '値上後売価上代
            gdecDKINS_OLD = gobjSyohn.mudtSYOHN(0).mdecDKINS           '値上後売価内税

            gintDELDATE_OLD = gobjSyohn.mudtSYOHN(0).mintDELDATE        '２１／０２／２５　追加 

            Call sub商品変更履歴対応("変更")


            'データ対応
            SubudtSyohn_To_gobjSyohn(intLine)

            If .fnc商品_変更() = True Then

                ' ===== PG作成 2010/11/25 START ======================================================
                .mtrnOracle = mcnnMate.BeginTransaction
                ' With a delivery date, steps 1 and then 3 run and fnc最終仕入登録 is skipped; without
                ' one, steps 3 and then 1 run, followed by fnc最終仕入登録.
                If gudtSYOHN(intLine).mintDELDATE <> 0 Then

                    If .Fnc送信商品ファイル処理(1) Then
                        If .Fnc送信商品ファイル処理(3) Then

                            gobjSyohnH.mtrnOracle = .mtrnOracle

                            If FncSYOHNH_Syori_Main(intLine) = True Then
                                .mtrnOracle.Commit()
                            Else
                                blnFlag = False
                            End If
                        Else
                            blnFlag = False
                        End If
                    Else
                        blnFlag = False
                    End If
                Else
                    If .Fnc送信商品ファイル処理(3) Then
                        If .Fnc送信商品ファイル処理(1) Then
                            If fnc最終仕入登録() Then

                                gobjSyohnH.mtrnOracle = .mtrnOracle

                                If FncSYOHNH_Syori_Main(intLine) = True Then
                                    .mtrnOracle.Commit()
                                Else
                                    blnFlag = False
                                End If

                            Else
                                blnFlag = False
                            End If
                        Else
                            blnFlag = False
                        End If
                    Else
                        blnFlag = False
                    End If
                End If
                ' A failed step rolls back everything done since BeginTransaction above; a
                ' committed run never gets here with blnFlag False.
                If blnFlag = False AndAlso .mtrnOracle.Connection IsNot Nothing Then .mtrnOracle.Rollback()
                ' ===== PG作成 2010/11/25 END   ======================================================
            Else
                blnFlag = False
            End If

        End With

        Return blnFlag

    End Function

End Class
