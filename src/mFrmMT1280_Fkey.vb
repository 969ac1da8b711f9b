' Drives a screen that picks a CSV file, reads it, and then either runs processing on the accepted
' rows or outputs the rejected ones. Each function key press arrives through the
' CntFP.cntFkey_Down event, and a Select Case routes it. Key 11 chooses the file. Key 10 reads it
' and sets the OK and NG counts. Those counts decide which keys are enabled, through the shared
' Fkey array and subFkey_Function. The rejected rows in gudtSYOHN can go to a report, a PDF or a
' CSV file. A staff code can be picked from a master dialog and password-checked. When the form
' closes, the staff and last-path settings are copied back into gobjCommDB and every shared object
' is released.
Imports clsCommDB


Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form


#Region "メニュー画面"
    ''' <summary>
    ''' The argument e is the pressed key number, and any number without a Case does nothing. Keys
    ''' 10 and 11 write the shared Fkey enable flags and then call subFkey_Function to apply them,
    ''' so key availability moves from search to read to execute.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case 1  '終了
                Me.Close()
            Case 3  '初期化
                Call sub画面初期化()
            ' Keys 5, 6 and 7 open the same print form and differ only in the shared global
            ' gintPrintType, which is set just before the dialog is shown: 1 here, 2 for key 6 and
            ' 3 for key 7.
            Case 5  '得意先丁合一覧表
                Dim mFrmRptPrint As mFrmRptPrint

                mFrmRptPrint = New mFrmRptPrint

                gintPrintType = 1
                Call mFrmRptPrint.ShowDialog()

                mFrmRptPrint = Nothing

            Case 6      '納品書印刷
                Dim mFrmRptPrint As mFrmRptPrint

                mFrmRptPrint = New mFrmRptPrint

                ' Message 24 is shown before the print dialog and message 25 after it closes, so
                ' the status line changes around the modal call.
                gintPrintType = 2
                With gobjCommDB
                    If .FncGET_MSG(24, 24) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                Me.CntFP.cntsubFP_Disp(5)
                ' Refresh repaints the function panel at once, so the new message is visible
                ' before ShowDialog blocks this thread.
                Me.CntFP.Refresh()
                Call mFrmRptPrint.ShowDialog()

                mFrmRptPrint = Nothing

                With gobjCommDB
                    If .FncGET_MSG(25, 25) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                Me.CntFP.cntsubFP_Disp(5)

            ' Message 28 is displayed first. The PDF is then built by FncPDFFile_Out, and the
            ' report form is shown with print type 3 only when that build succeeds.
            Case 7  'ＰＤＦ書出処理
                Dim mFrmRptPrint As mFrmRptPrint
                Dim intRet As Integer

                mFrmRptPrint = New mFrmRptPrint

                With gobjCommDB
                    If .FncGET_MSG(28, 28) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                Me.CntFP.cntsubFP_Disp(5)

                '==========================================
                ' ＰＤＦファイルの作成
                '==========================================
                intRet = FncPDFFile_Out()
                ' The report dialog opens only when FncPDFFile_Out returns 0.
                If intRet = 0 Then
                    '印刷前事前処理
                    gintPrintType = 3

                    '==========================================
                    ' レポートを現在の画面フォームに表示
                    '==========================================
                    Call mFrmRptPrint.ShowDialog()

                    mFrmRptPrint = Nothing

                End If

            Case 8  'ＣＳＶ書出処理
                Call subＣＳＶ書出処理()

            Case 9  '項目定義
                ' Key 9 opens the item definition form read-only and copies no settings into it,
                ' while key 21 opens the same form editable with the current definition copied in.
                Dim mFrmMT1280_変更 As New FrmMT1280_変更

                mFrmMT1280_変更.gblnRead_only = True
                Call mFrmMT1280_変更.ShowDialog()

                mFrmMT1280_変更 = Nothing

                ' Redraws the function panel after the modal dialog returns.
                Me.CntFP.cntsubFP_Disp(1)

            ' If choosing the file fails, the whole screen is reset and nothing else changes. On
            ' success, the chosen name and record count are shown; a count of 12345 is displayed
            ' as "12,345".
            Case 11 'データ検索
                If FncCSV検索処理() = False Then
                    Call sub画面初期化()
                    Exit Sub
                End If

                Me.txtCSV_File.Text = gstrCSV_File_Name
                Me.lblRead_Co.Text = Format(gintCSV_File_Co, "#,##0")

                ' After a file is chosen, only keys 1, 3 and 10 stay enabled, so the user must
                ' read the file with key 10 before any output or execution.
                Fkey(1) = True
                Fkey(3) = True
                Fkey(5) = False
                Fkey(6) = False
                Fkey(7) = False
                Fkey(8) = False
                Fkey(9) = False
                Fkey(10) = True
                Fkey(11) = False
                Fkey(12) = False
                Fkey(13) = False
                Fkey(21) = False
                Fkey(17) = False

                Call subFkey_Function()
                Me.CntFP.cntsubFP_Focus(10)

            Case 10 '内容読込
                ' If reading fails, the screen is reset and the handler exits before any key state
                ' changes.
                If FncCSV読込処理(gstrCSV_File_Name) = False Then
                    Call sub画面初期化()
                    Exit Sub
                End If
                Me.lblOK_Co.Text = Format(gintOK_Co, "#0")
                Me.lblNG_Co.Text = Format(gintNG_Co, "#0")

                Fkey(1) = True
                Fkey(3) = True
                ' Output keys 5 to 8 are enabled only when at least one row was rejected. Key 12
                ' is enabled only when at least one row was accepted. For example, OK=40 and NG=0
                ' leaves 5 to 8 off and 12 on.
                If gintNG_Co = 0 Then
                    Fkey(5) = False
                    Fkey(6) = False
                    Fkey(7) = False
                    Fkey(8) = False
                Else
                    Fkey(5) = True
                    Fkey(6) = True
                    Fkey(7) = True
                    Fkey(8) = True
                End If
                Fkey(10) = False
                Fkey(9) = False
                Fkey(11) = False
                If gintOK_Co = 0 Then
                    Fkey(12) = False
                Else
                    Fkey(12) = True
                End If
                Fkey(13) = False
                Fkey(21) = False
                Fkey(17) = False

                Call subFkey_Function()
                Me.CntFP.cntsubFP_Focus(12)

            Case 12 '実行処理
                Call sub実行処理()

            Case 13  '閉じる：選択画面を閉じる
                ' The cancel flag is set before the master lookup. It is cleared again only when a
                ' staff code is returned, so subTANTO_Get skips its check unless a code was
                ' picked.
                mblnChk_Cancel = True
                Call subHome_Key_Down(0)

            Case 17 '設定
                Dim mFrmMT1280_設定 As New FrmMT1280_設定

                Call mFrmMT1280_設定.ShowDialog()

                mFrmMT1280_設定 = Nothing

                Me.CntFP.cntsubFP_Disp(1)

            Case 21 '項目定義
                Dim mFrmMT1280_変更 As New FrmMT1280_変更

                ' Copies every field of the current screen definition into the editor, so the
                ' editor starts from this form's settings rather than its own defaults.
                mFrmMT1280_変更.mXml画面定義.Xml名称 = Me.mXml画面定義.Xml名称
                mFrmMT1280_変更.mXml画面定義.Xmlタイトル = Me.mXml画面定義.Xmlタイトル
                mFrmMT1280_変更.mXml画面定義.Xml種別 = Me.mXml画面定義.Xml種別
                mFrmMT1280_変更.mXml画面定義.Xmlヘダー = Me.mXml画面定義.Xmlヘダー
                mFrmMT1280_変更.mXml画面定義.Xml店舗 = Me.mXml画面定義.Xml店舗
                mFrmMT1280_変更.mXml画面定義.Xml商品 = Me.mXml画面定義.Xml商品
                mFrmMT1280_変更.mXml画面定義.Xmlサブ = Me.mXml画面定義.Xmlサブ
                mFrmMT1280_変更.mXml画面定義.Xml漢字 = Me.mXml画面定義.Xml漢字
                mFrmMT1280_変更.mXml画面定義.Xmlカナ = Me.mXml画面定義.Xmlカナ
                mFrmMT1280_変更.mXml画面定義.Xml規格 = Me.mXml画面定義.Xml規格
                mFrmMT1280_変更.mXml画面定義.Xml部門 = Me.mXml画面定義.Xml部門
                mFrmMT1280_変更.mXml画面定義.Xmlメーカー = Me.mXml画面定義.Xmlメーカー
                mFrmMT1280_変更.mXml画面定義.Xmlクラス = Me.mXml画面定義.Xmlクラス
                mFrmMT1280_変更.mXml画面定義.Xmlレポ = Me.mXml画面定義.Xmlレポ
                mFrmMT1280_変更.mXml画面定義.Xml品番 = Me.mXml画面定義.Xml品番
                mFrmMT1280_変更.mXml画面定義.Xmlカラー = Me.mXml画面定義.Xmlカラー
                mFrmMT1280_変更.mXml画面定義.Xmlサイズ = Me.mXml画面定義.Xmlサイズ
                mFrmMT1280_変更.mXml画面定義.Xml税売上 = Me.mXml画面定義.Xml税売上
                mFrmMT1280_変更.mXml画面定義.Xml税仕入 = Me.mXml画面定義.Xml税仕入
                mFrmMT1280_変更.mXml画面定義.Xml委託 = Me.mXml画面定義.Xml委託
                mFrmMT1280_変更.mXml画面定義.Xmlセット = Me.mXml画面定義.Xmlセット
                mFrmMT1280_変更.mXml画面定義.Xml値引1 = Me.mXml画面定義.Xml値引1
                mFrmMT1280_変更.mXml画面定義.Xml値引2 = Me.mXml画面定義.Xml値引2
                mFrmMT1280_変更.mXml画面定義.Xmlポイント = Me.mXml画面定義.Xmlポイント
                mFrmMT1280_変更.mXml画面定義.Xmlミックス = Me.mXml画面定義.Xmlミックス
                mFrmMT1280_変更.mXml画面定義.Xml棚番 = Me.mXml画面定義.Xml棚番
                mFrmMT1280_変更.mXml画面定義.Xml担当者 = Me.mXml画面定義.Xml担当者
                mFrmMT1280_変更.mXml画面定義.Xml酒級 = Me.mXml画面定義.Xml酒級
                mFrmMT1280_変更.mXml画面定義.Xml度数 = Me.mXml画面定義.Xml度数
                mFrmMT1280_変更.mXml画面定義.Xml容量 = Me.mXml画面定義.Xml容量
                mFrmMT1280_変更.mXml画面定義.Xml入り数 = Me.mXml画面定義.Xml入り数
                mFrmMT1280_変更.mXml画面定義.Xml単位 = Me.mXml画面定義.Xml単位
                mFrmMT1280_変更.mXml画面定義.Xml定価 = Me.mXml画面定義.Xml定価
                mFrmMT1280_変更.mXml画面定義.Xml移動平均 = Me.mXml画面定義.Xml移動平均
                mFrmMT1280_変更.mXml画面定義.Xml仕入先 = Me.mXml画面定義.Xml仕入先
                mFrmMT1280_変更.mXml画面定義.Xml売価込 = Me.mXml画面定義.Xml売価込
                mFrmMT1280_変更.mXml画面定義.Xml売価 = Me.mXml画面定義.Xml売価
                mFrmMT1280_変更.mXml画面定義.Xml原価込 = Me.mXml画面定義.Xml原価込
                mFrmMT1280_変更.mXml画面定義.Xml原価 = Me.mXml画面定義.Xml原価
                mFrmMT1280_変更.mXml画面定義.Xml特売価込 = Me.mXml画面定義.Xml特売価込
                mFrmMT1280_変更.mXml画面定義.Xml特売価 = Me.mXml画面定義.Xml特売価
                mFrmMT1280_変更.mXml画面定義.Xml特原価込 = Me.mXml画面定義.Xml特原価込
                mFrmMT1280_変更.mXml画面定義.Xml特原価 = Me.mXml画面定義.Xml特原価
                mFrmMT1280_変更.mXml画面定義.Xml仕入先1 = Me.mXml画面定義.Xml仕入先1
                mFrmMT1280_変更.mXml画面定義.Xml売価1込 = Me.mXml画面定義.Xml売価1込
                mFrmMT1280_変更.mXml画面定義.Xml売価1 = Me.mXml画面定義.Xml売価1
                mFrmMT1280_変更.mXml画面定義.Xml原価1込 = Me.mXml画面定義.Xml原価1込
                mFrmMT1280_変更.mXml画面定義.Xml原価1 = Me.mXml画面定義.Xml原価1
                mFrmMT1280_変更.mXml画面定義.Xml仕入先2 = Me.mXml画面定義.Xml仕入先2
                mFrmMT1280_変更.mXml画面定義.Xml売価2込 = Me.mXml画面定義.Xml売価2込
                mFrmMT1280_変更.mXml画面定義.Xml売価2 = Me.mXml画面定義.Xml売価2
                mFrmMT1280_変更.mXml画面定義.Xml原価2込 = Me.mXml画面定義.Xml原価2込
                mFrmMT1280_変更.mXml画面定義.Xml原価2 = Me.mXml画面定義.Xml原価2
                mFrmMT1280_変更.mXml画面定義.Xml顧客単価1 = Me.mXml画面定義.Xml顧客単価1
                mFrmMT1280_変更.mXml画面定義.Xml顧客単価2 = Me.mXml画面定義.Xml顧客単価2
                mFrmMT1280_変更.mXml画面定義.Xml顧客単価3 = Me.mXml画面定義.Xml顧客単価3
                mFrmMT1280_変更.mXml画面定義.Xml最終売上 = Me.mXml画面定義.Xml最終売上
                mFrmMT1280_変更.mXml画面定義.Xml最初仕入 = Me.mXml画面定義.Xml最初仕入
                mFrmMT1280_変更.mXml画面定義.Xml最終仕入 = Me.mXml画面定義.Xml最終仕入
                mFrmMT1280_変更.mXml画面定義.Xmlカラー番 = Me.mXml画面定義.Xmlカラー番
                mFrmMT1280_変更.mXml画面定義.Xmlサイズ番 = Me.mXml画面定義.Xmlサイズ番
                mFrmMT1280_変更.mXml画面定義.Xml季節 = Me.mXml画面定義.Xml季節
                mFrmMT1280_変更.mXml画面定義.Xml原価金額 = Me.mXml画面定義.Xml原価金額
                mFrmMT1280_変更.mXml画面定義.Xmlプレス = Me.mXml画面定義.Xmlプレス
                mFrmMT1280_変更.mXml画面定義.Xml企画1 = Me.mXml画面定義.Xml企画1
                mFrmMT1280_変更.mXml画面定義.Xml企画2 = Me.mXml画面定義.Xml企画2
                mFrmMT1280_変更.mXml画面定義.Xml企画3 = Me.mXml画面定義.Xml企画3
                mFrmMT1280_変更.mXml画面定義.Xml企画4 = Me.mXml画面定義.Xml企画4
                mFrmMT1280_変更.mXml画面定義.Xml企画5 = Me.mXml画面定義.Xml企画5
                mFrmMT1280_変更.mXml画面定義.Xml企画6 = Me.mXml画面定義.Xml企画6
                mFrmMT1280_変更.mXml画面定義.Xml品番1 = Me.mXml画面定義.Xml品番1
                mFrmMT1280_変更.mXml画面定義.Xml品番2 = Me.mXml画面定義.Xml品番2
                mFrmMT1280_変更.mXml画面定義.Xml在庫数量 = Me.mXml画面定義.Xml在庫数量
                mFrmMT1280_変更.mXml画面定義.Xml在庫下代 = Me.mXml画面定義.Xml在庫下代
                mFrmMT1280_変更.mXml画面定義.Xml在庫上代 = Me.mXml画面定義.Xml在庫上代
                mFrmMT1280_変更.mXml画面定義.Xml自由1 = Me.mXml画面定義.Xml自由1
                mFrmMT1280_変更.mXml画面定義.Xml緊急登録 = Me.mXml画面定義.Xml緊急登録
                mFrmMT1280_変更.mXml画面定義.Xml削除日 = Me.mXml画面定義.Xml削除日
                mFrmMT1280_変更.mXml画面定義.Xml発注点 = Me.mXml画面定義.Xml発注点
                mFrmMT1280_変更.mXml画面定義.Xml適正在庫 = Me.mXml画面定義.Xml適正在庫
                mFrmMT1280_変更.mXml画面定義.Xml帳票ヘッダーA = Me.mXml画面定義.Xml帳票ヘッダーA
                mFrmMT1280_変更.mXml画面定義.Xmlプリンター = Me.mXml画面定義.Xmlプリンター
                mFrmMT1280_変更.gblnRead_only = False
                Call mFrmMT1280_変更.ShowDialog()

                ' The screen is rebuilt only when the editor reports that settings were saved.
                ' Otherwise the current display is kept.
                If mFrmMT1280_変更.gblnSetFlag = True Then
                    Call sub画面初期化()
                End If
                mFrmMT1280_変更 = Nothing

                Me.CntFP.cntsubFP_Disp(1)

        End Select

        e = 0
    End Sub
#End Region

    Private Sub sub処理区分画面設定()

    End Sub

#Region "マスター呼出処理"
    ''' <summary>
    ''' Opens the master selection dialog for the item at index intTag. The master number comes from
    ''' that item's intColumn, both extra search conditions are turned off, and the company is
    ''' gintIni会社. Only master 14 has a result branch here. On cancel, key states are reapplied only
    ''' when intTag is 0.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Integer)

        Dim ColumnNo As Integer

        ColumnNo = gudt項目Data(intTag).intColumn

        Dim mFrm As New frmMASTER_GET.mfrmMASTER_GET

        With mFrm
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate

            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            .mintInMaster = ColumnNo
            .mintInKaisya = gintIni会社

            ' Setting this before the dialog means that a cancelled lookup leaves the flag True,
            ' and any later subTANTO_Get call then does only its redraw.
            mblnChk_Cancel = True           'C_ESCにするために

            Select Case .mintInMaster
                Case 14                 '担当者マスター
                Case 25                 '緊急商品
                Case Else
            End Select

            ' The dialog grows to 500 pixels high with one extra condition and to 525 with both,
            ' so the condition input rows fit.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If


            Call .ShowDialog()


            If .mblnOutFlag = True Then
                Select Case .mintInMaster
                    Case 14         '担当者マスター

                        ' The chosen code is written to header slot 8, padded to four digits (7
                        ' becomes "0007"). subTANTO_OK later rewrites it as five digits once the
                        ' staff code is accepted.
                        Me.CntHP.mcntHP_NAME(8) = Format(.mlngOutCD, "0000")

                        mblnChk_Cancel = False           'C_ESCにするために
                        ' The cancel flag is cleared first so that subTANTO_Get actually runs the
                        ' existence and password check on the chosen code.
                        Call subTANTO_Get(True)

                        ' Moves focus to the next control after the staff field, then reapplies
                        ' function key states.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Call subFkey_Function()
                    Case 25         '緊急商品マスター


                End Select

            Else
                If intTag = 0 Then
                    Call subFkey_Function()
                End If
            End If
        End With

        mFrm = Nothing

    End Sub

    '*********************************************************************************************
    '　機能：商品担当者マスター存在チェック処理
    '　引数：１）
    '　機能：
    '　備考：
    '*********************************************************************************************
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        Dim lngTANTO As Long        '商品担当者
        Dim blnRet As Boolean       '返り値

        ' The error flag is raised at entry, and only subTANTO_OK clears it. Any path that does
        ' not reach subTANTO_OK therefore leaves the staff input in error.
        mblnERR_On = True
        If mblnChk_Cancel = False Then

            '**********
            ' Init
            '**********
            lngTANTO = Me.CntHP.mcntHP_NAME(8)
            ' The lookup object is loaded with the company and the code taken from header slot 8
            ' before fncTANTO_Check runs, because the check reads these fields.
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO

            '**********
            ' 存在チェック
            '**********
            blnRet = gobjTanto.fncTANTO_Check()

            ' With blnCheck False, an existing code is accepted without a password. With True, a
            ' stored password of 0 means none is needed; otherwise the password dialog must return
            ' the same number.
            If blnRet = True Then
                If blnCheck = False Then
                    '入力エラーなし
                    Call subTANTO_OK(lngTANTO)
                Else
                    If gobjTanto.mintPassWord = 0 Then
                        Call subTANTO_OK(lngTANTO)
                    Else
                        Call gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTANTO)
                        Else
                            ' On a wrong password, the master lookup is opened again. That lookup
                            ' calls back into this method, so the cycle repeats until a valid code
                            ' is given or the lookup is cancelled.
                            MsgBox("パスワードが違います。担当者入力できません")
                            mblnERR_On = True
                            Call subHome_Key_Down(0)
                        End If
                    End If
                End If
            Else
                ' An unknown code puts a not-registered label in the name slot and reopens the
                ' lookup, as the password failure does.
                Me.CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call subHome_Key_Down(0)
            End If
        End If

        ' The header is redrawn on every path, including the skipped one. The cancel flag is then
        ' cleared so the next check is not skipped.
        Call Me.CntHP.mcntHP_Disp()
        mblnChk_Cancel = False           'C_ESCにするために

    End Sub

    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        ' Stores the accepted code five-digit padded (42 becomes "00042") and shows the staff
        ' name. The code and level are also kept in globals, which the FormClosed handler copies
        ' into the initial settings.
        Me.CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        Me.CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        '2015/6/5 Ins Start
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        '2015/6/5 Ins End
        mblnERR_On = False

    End Sub

#End Region

    Private Sub mFrmMT1280_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '20150630 Ins Start
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast = gstrIniCSV_READ_PATHLast
        '20150630 Ins End
        gobjCommDB.psb共通終了()
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If


        ' Every shared object is set to Nothing here, so no code may use them after the form has
        ' closed.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjSystm = Nothing
        gobjMaker = Nothing
        gobjClass = Nothing
        gobjHinban = Nothing
        gobjSname = Nothing
        gobjSyohn = Nothing
        gobjSyohnH = Nothing
        gobjPassWord = Nothing
        gobjJan = Nothing
        gFrm店舗選択 = Nothing

    End Sub

    ''' <summary>
    ''' Message 26 is shown first. The title and default file name are built from the header title
    ''' with full-width and half-width spaces removed; a title "商品 取込" gives "商品取込_" &amp; gstrPGMID
    ''' &amp; ".csv".
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim strFile As String
        Dim intStatus As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                Me.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        Me.CntFP.cntsubFP_Disp(5)

        '=======================
        ' タイトル用データの設定
        '=======================
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        '　■ディレクトリ名（初期値はここでセット、デフォルトはLastをチェック後、表示時にはコモンダイアログ内で表示）
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"        'コモン初期値
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        '==========ここから下は標準
        '=======================
        ' コモンダイアログ表示ファイル名と
        '   パスを返すメソッドの起動
        '=======================
        gobjCommDB.pfcCSV_Write_Main()

        strFile = gobjCommDB.mstrCSV_Write_File_Name
        intStatus = gobjCommDB.mintCSV_Write_Status
        '=======================
        ' ファイル書き込み状況表示メソッド
        '=======================
        If intStatus = 0 Then
            If fncCSV_Write_Head() = True Then

                If fncCSV_Write_Item() = True Then

                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    Me.CntFP.cntsubFP_Disp(5)
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If

        ElseIf intStatus = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP.cntsubFP_Disp(5)
            End With

        ElseIf intStatus = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP.cntsubFP_Disp(5)
            End With

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                Me.CntFP.cntsubFP_Disp(5)
            End With

        End If

        Exit Sub
    End Sub


    '*****************************************
    '見出し表示
    '*****************************************
    Private Function fncCSV_Write_Head() As Boolean
        ' Writes the first line, the space-stripped title followed by the program ID in brackets.
        ' It returns True only if that line and the column title line from fncCSV_Write_Title both
        ' succeed. On failure it shows message 20 in a box.
        Dim strWrite As String

        strWrite = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ' This first write passes False as the second argument, while every later line passes
        ' True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strWrite) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function

    '*****************************************
    '列タイトル
    '*****************************************
    Private Function fncCSV_Write_Title() As Boolean
        Dim strWrite As String
        Dim strTitle(7) As String
        Dim intI As Integer


        intI = 1

        strTitle(1) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1
        strTitle(2) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2
        strTitle(3) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3
        strTitle(4) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4
        strTitle(5) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5
        strTitle(6) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6
        strTitle(7) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7

        ' The header row uses row 0 of the report header names. The second and third columns are
        ' included only when item flags 2 and 8 are 1, the same flags that fncCSV_Write_Item uses
        ' for the store and department columns. An empty field follows the fifth name.
        strWrite = ""
        intI = 0
        strWrite = strWrite & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","
        If gudt項目Data(2).intFlag = 1 Then strWrite = strWrite & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        If gudt項目Data(8).intFlag = 1 Then strWrite = strWrite & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strWrite = strWrite & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","
        strWrite = strWrite & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 & ",,"
        strWrite = strWrite & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 & ","


        ' On failure, message 20 is shown and False is returned, which stops fncCSV_Write_Head
        ' from reporting success.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite) = True Then      '一度漢字にしないと行かない
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If

    End Function

    Private Function fncCSV_Write_Item() As Boolean

        Dim intCo As Integer
        Dim blnRet As Boolean
        Dim intI As Integer

        Dim strWrite As String

        intCo = 0
        blnRet = True

        ' The progress bar maximum is the last index of gudtSYOHN, because index 0 is never
        ' written.
        Me.CntFP.mcntFPintPbar(0) = gudtSYOHN.Length - 1      'プログレスバー　最大値
        Me.CntFP.mcntFPintPbar(1) = 0                         'プログレスバー　現在値
        Me.CntFP.cntsubFP_Disp(6)


        ' Only rows with a non-zero error code are written, as: row index, store if item flag 2 is
        ' set, department if item flag 8 is set, code, name and error text. Row 3 with store 12,
        ' department off, code 1001 gives "3,12,1001,name,error,".
        For intI = 1 To gudtSYOHN.Length - 1
            With gudtSYOHN(intI)
                strWrite = ""
                If .mintERR <> 0 Then             'エラーあり
                    strWrite = strWrite & Format(intI, "#0") & ","

                    If gudt項目Data(2).intFlag = 1 Then
                        strWrite = strWrite & Format(gudtSYOHN(intI).mintTENPO, "#0") & ","
                    End If

                    If gudt項目Data(8).intFlag = 1 Then
                        strWrite = strWrite & Format(gudtSYOHN(intI).mintBUMON, "#0") & ","
                    End If

                    strWrite = strWrite & Format(gudtSYOHN(intI).mlngCD, "#0") & ","
                    strWrite = strWrite & gudtSYOHN(intI).mstrNM & ","
                    strWrite = strWrite & gudtSYOHN(intI).mstrErr & ","

                    ' The first failed write stops the loop. The function then returns False
                    ' because its result is never assigned on that path.
                    If FncCSV_Write(strWrite) = False Then
                        blnRet = False
                        Exit Function
                    End If

                    ' The bar advances only on written rows, so it can jump across rows that have
                    ' no error.
                    Me.CntFP.mcntFPintPbar(1) = intI
                    Me.CntFP.cntsubFP_Disp(6)
                End If
            End With
        Next
        ' After the loop, intI is one past the last index. For example, 101 elements loop over 1
        ' to 100, leave intI at 101, and set the bar to 100.
        Me.CntFP.mcntFPintPbar(1) = intI - 1
        Me.CntFP.cntsubFP_Disp(6)
        Me.CntFP.Refresh()

        '==========================================
        'データ出力
        '==========================================
        fncCSV_Write_Item = blnRet


    End Function


    ''' <summary>
    ''' Writes one data line in the same mode as the title row and returns False after showing
    ''' message 20 when the write fails.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            FncCSV_Write = False
        End If
    End Function


#Region "CSV検索処理"
    '********************************************************************************
    '機能      : CSV検索処理
    '返り値    : True  = 正常
    '            False = 該当なし
    '機能      : CSVファイルの検索処理を行う
    '備考      :
    '********************************************************************************
    Private Function FncCSV検索処理() As Boolean

        ' The result starts True and is set only by statuses 0 to 3, so any other status returns
        ' True.
        FncCSV検索処理 = True

        With gobjCommDB
            .mstrCSV_Read_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
            ' The open dialog starts in the last-used read folder when that option equals 1, and
            ' in the configured default otherwise. It lists *.CSV files unless the system type is
            ' 1, which proposes a fixed file name instead.
            If gintIniCSV_READ_Last = 1 Then
                .mstrCSV_Read_Path = gstrIniCSV_READ_PATHLast
            Else
                .mstrCSV_Read_Path = gstrIniCSV_READ_PATH
            End If
            .mstrCSV_Read_File_Name = "*.CSV"
            .mstrCSV_Read_Name = "*.CSV"

            If .gintSYS_TYPE = 1 Then
                .mstrCSV_Read_Name = "商品CSV取込_MT1280.csv"
            End If

            .mstrCSV_Read_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"

            .pfcCSV_READ_Main()

            Select Case .mintCSV_Read_Status
                Case 0
                    ' After a file is picked, FncCSV_File_Check decides the result. The read
                    ' folder is remembered only when that check passes.
                    FncCSV検索処理 = FncCSV_File_Check(.mstrCSV_Read_File_Name)
                    If FncCSV検索処理 = True Then gstrIniCSV_READ_PATHLast = .mstrCSV_Read_Path
                ' Statuses 1 and 2 show messages 21 and 22 and return False. Status 3 returns
                ' False without any message.
                Case 1
                    With gobjCommDB
                        If .FncGET_MSG(21, 21) = True Then
                            Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                        Me.CntFP.cntsubFP_Disp(5)
                    End With
                    FncCSV検索処理 = False
                Case 2
                    With gobjCommDB
                        If .FncGET_MSG(22, 22) = True Then
                            Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                        Me.CntFP.cntsubFP_Disp(5)
                    End With
                    FncCSV検索処理 = False
                Case 3
                    FncCSV検索処理 = False
            End Select

        End With

    End Function
#End Region

End Class
