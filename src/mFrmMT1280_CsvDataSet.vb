' Stores one field of a CSV record into the in-memory product row gudtSYOHN(intLine), converting
' the text to the field's numeric or string type and validating it where required. Each call
' handles a single field, with intXml selecting the target member, so a full row is built up over
' repeated calls for the same intLine. Per-field metadata in gudt項目Data supplies a display name
' for error text and a flag that turns the master lookup checks on, while the fixed range checks
' always run. A failing field marks the row through mintERR and adds a description to mstrErr, and
' processing continues. Some checks read members filled by earlier calls for the same row, so the
' order of fields matters.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient

Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result is set to True on entry and no branch assigns False. Problems therefore reach the
    ''' caller only through the row's error members, or as exceptions from CInt, CLng or CDec when
    ''' the trimmed text is empty or not numeric, since nothing here catches them.
    ''' </summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        '処理概要：ＣＳＶデータをメモリー上に割当て
        '関数名　：Private Function FncCSV_Data_Set(intLine as integer, intXml as integer, strData as string) As Boolean
        '戻り値　：True=正常、False=条件付エラー
        '引数　　：strData = 読込データ
        '＊＊＊＊終了＊＊＊＊

        FncCSV_Data_Set = True

        ' Display name of the field, used as the label in appended error text; it stays empty for
        ' the control codes 90 and above.
        Dim strItemName As String
        ' Lookup flag from the field metadata: only the value 1 enables the master-table checks
        ' below, and any other value skips them.
        Dim intItemCheck As Integer

        ' Defaults for control codes: an empty label and a check flag of 0.
        strItemName = ""
        intItemCheck = 0
        ' Codes 90 and 91 carry error data rather than a field, so gudt項目Data is read only for
        ' codes below 90.
        If intXml < 90 Then
            strItemName = gudt項目Data(intXml).strName.Trim
            intItemCheck = gudt項目Data(intXml).intCheck
        End If

        ' A code with no matching Case, for example 0, 1 or anything from 78 to 89, falls through
        ' without touching the row.
        Select Case intXml
            ' In every checked field the converted value is stored before the check, so it stays
            ' on the row even when the check fails.
            Case 2
                '店舗コード
                gudtSYOHN(intLine).mintTENPO = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncTenpo_Check(gudtSYOHN(intLine).mintTENPO) Then
                        ' mintERR is only ever set to 1 in this function and never reset, so once
                        ' any field of the row fails, the row stays marked for all later calls.
                        gudtSYOHN(intLine).mintERR = 1
                        ' Each failure adds a comma, the field name and the offending value in
                        ' parentheses. For example, with an empty mstrErr, the name N and the
                        ' value 123, the text becomes ",N(123)", and a later failure on the same
                        ' row extends it to ",N(123),M(45)".
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintTENPO & ")"
                    End If
                End If
            Case 3
                '日本商品コード
                gudtSYOHN(intLine).mlngCD = CLng(strData.Trim)
                ' gobjJan is a shared checker: the code must be loaded into mlngInJAN before
                ' fncＪＡＮ_Chk is called, and each call replaces the previous input. Unlike the
                ' lookup checks, this check runs whatever intItemCheck holds.
                gobjJan.mlngInJAN = gudtSYOHN(intLine).mlngCD
                If gobjJan.fncＪＡＮ_Chk = False Then
                    gudtSYOHN(intLine).mintERR = 1
                    gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mlngCD & ")"
                End If
            Case 4
                '商品コード
                gudtSYOHN(intLine).mlngSCD = CLng(strData.Trim)
                gobjJan.mlngInJAN = gudtSYOHN(intLine).mlngSCD
                If gobjJan.fncＪＡＮ_Chk = False Then
                    gudtSYOHN(intLine).mintERR = 1
                    gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mlngSCD & ")"
                End If
            ' Text fields like this one are stored trimmed with no conversion or validation, so an
            ' empty field is accepted as an empty string.
            Case 5 '漢字名
                gudtSYOHN(intLine).mstrNM = strData.Trim
            Case 6 'ｶﾅ名称
                gudtSYOHN(intLine).mstrKANA = strData.Trim
            Case 7 '漢字規格
                gudtSYOHN(intLine).mstrKIKAKU = strData.Trim
            Case 8
                '部門コード
                gudtSYOHN(intLine).mintBUMON = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncBumon_Check(gudtSYOHN(intLine).mintBUMON) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintBUMON & ")"
                    End If
                End If
            Case 9
                'メーカー
                gudtSYOHN(intLine).mintMAKER = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncMaker_Check(gudtSYOHN(intLine).mintMAKER) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintMAKER & ")"
                    End If
                End If
            Case 10
                'クラス
                gudtSYOHN(intLine).mintCLASS = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncClass_Check(gudtSYOHN(intLine).mintCLASS) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintCLASS & ")"
                    End If
                End If
            Case 11 '定番区分
                gudtSYOHN(intLine).mintREPOT = CInt(strData.Trim)
            Case 12
                '品番
                gudtSYOHN(intLine).mstrHINBAN = strData.Trim
                If intItemCheck = 1 Then
                    ' FncHinban_Check also reads mintMAKER from this same row, so its result
                    ' depends on code 9 having been processed for intLine earlier; otherwise it
                    ' sees whatever mintMAKER already held.
                    If Not FncHinban_Check(gudtSYOHN(intLine).mintMAKER, gudtSYOHN(intLine).mstrHINBAN) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mstrHINBAN & ")"
                    End If
                End If
            Case 13 '色
                gudtSYOHN(intLine).mstrCOLOR = strData.Trim
            Case 14 'サイズ
                gudtSYOHN(intLine).mstrSSIZE = strData.Trim
            Case 15 '売上課税区分
                '＊＊＊＊＊エラーチェック＊＊＊＊＊
                gudtSYOHN(intLine).mintURITAX = CInt(strData.Trim)
                ' Fixed range check that ignores intItemCheck. Only 0, 1, 2 and 9 are accepted, so
                ' a value such as 3 marks the row and appends the name with the literal suffix (C)
                ' instead of the value.
                If gudtSYOHN(intLine).mintURITAX = 0 Or gudtSYOHN(intLine).mintURITAX = 1 Or gudtSYOHN(intLine).mintURITAX = 2 Or gudtSYOHN(intLine).mintURITAX = 9 Then
                Else
                    '課税区分Ｃ
                    gudtSYOHN(intLine).mintERR = 1
                    gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(C)"
                End If
            Case 16 '仕入課税区分
                '＊＊＊＊＊エラーチェック＊＊＊＊＊
                gudtSYOHN(intLine).mintSIRTAX = CInt(strData.Trim)
                ' Same accepted set as code 15 (0, 1, 2 and 9), also applied without regard to the
                ' field flag.
                If gudtSYOHN(intLine).mintSIRTAX = 0 Or gudtSYOHN(intLine).mintSIRTAX = 1 Or gudtSYOHN(intLine).mintSIRTAX = 2 Or gudtSYOHN(intLine).mintSIRTAX = 9 Then
                Else
                    gudtSYOHN(intLine).mintERR = 1
                    gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(C)"
                End If
            Case 17 '委託区分
                gudtSYOHN(intLine).mintITAK = CInt(strData.Trim)
            Case 18 '軽減税率区分
                '＊＊＊＊＊エラーチェック＊＊＊＊＊
                gudtSYOHN(intLine).mintSETKUB = CInt(strData.Trim)
                ' Only 0 and 1 pass. For example, 2 marks the row with the (C) suffix even when
                ' intItemCheck is 0.
                If gudtSYOHN(intLine).mintSETKUB = 0 Or gudtSYOHN(intLine).mintSETKUB = 1 Then
                Else
                    gudtSYOHN(intLine).mintERR = 1
                    gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(C)"
                End If
            Case 19 '値入区分１
                gudtSYOHN(intLine).mintNKUBN1 = CInt(strData.Trim)
            Case 20 '値入区分２
                gudtSYOHN(intLine).mintNKUBN2 = CInt(strData.Trim)
            Case 21 'パック倍数
                gudtSYOHN(intLine).mintPBAISU = CInt(strData.Trim)
            Case 22 'ＭＩＸ
                gudtSYOHN(intLine).mintMIX = CInt(strData.Trim)
            Case 23 '棚番
                gudtSYOHN(intLine).mintTANABAN = CInt(strData.Trim)
            Case 24
                '担当者
                gudtSYOHN(intLine).mlngTANTO = CLng(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncTanto_Check(gudtSYOHN(intLine).mlngTANTO) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mlngTANTO & ")"
                    End If
                End If
            Case 25 '出荷先
                gudtSYOHN(intLine).mintSYUKYU = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' FncSName_Check is called with a fixed first argument per field (21 here; 17,
                    ' 8, 6, 3 and 61 to 66 in later cases) together with the converted value, so
                    ' one routine serves many lookup fields.
                    If Not FncSName_Check(21, gudtSYOHN(intLine).mintSYUKYU) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintSYUKYU & ")"
                    End If
                End If
            Case 26
                ' Decimal fields go through CDec, which accepts fractional text; no range or
                ' lookup check follows for this field.
                gudtSYOHN(intLine).mdecDOSUU = CDec(strData.Trim)
            Case 27 '容量
                gudtSYOHN(intLine).mdecYOURYOU = CDec(strData.Trim)
                If intItemCheck = 1 Then
                    ' mdecYOURYOU is a Decimal passed to the same routine the integer fields use;
                    ' with Option Strict Off, any conversion to the parameter's type happens
                    ' implicitly.
                    If Not FncSName_Check(17, gudtSYOHN(intLine).mdecYOURYOU) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mdecYOURYOU & ")"
                    End If
                End If
            Case 28 '出荷最小単位
                gudtSYOHN(intLine).mdecIRISUU = CDec(strData.Trim)
            Case 29 '単位
                gudtSYOHN(intLine).mintTANI = CInt(strData.Trim)
            Case 30 '定価
                gudtSYOHN(intLine).mdecTEIKA = CDec(strData.Trim)
            Case 31
                '本体価格
                gudtSYOHN(intLine).mdecIDKIN = CDec(strData.Trim)
            Case 32 '仕入先コード
                gudtSYOHN(intLine).mintSIIRE = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Not binds more loosely than =, so this reads as Not (FncSiire_Check(...) =
                    ' True) and fails the row when the lookup returns False.
                    If Not FncSiire_Check(gudtSYOHN(intLine).mintSIIRE) = True Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintSIIRE & ")"
                    End If
                End If
            Case 33 '上代Ｓ
                gudtSYOHN(intLine).mdecUKINS = CDec(strData.Trim)
            Case 34 '上代単価
                gudtSYOHN(intLine).mdecUKIN = CDec(strData.Trim)
            Case 35 '出荷Ｓ
                gudtSYOHN(intLine).mdecDKINS = CDec(strData.Trim)
            Case 36 '下代単価
                gudtSYOHN(intLine).mdecDKIN = CDec(strData.Trim)
            Case 37 '帳合上代Ｓ
                gudtSYOHN(intLine).mdecTUKINS = CDec(strData.Trim)
            Case 38 '帳合上代単価
                gudtSYOHN(intLine).mdecTUKIN = CDec(strData.Trim)
            Case 39 '帳合出荷Ｓ
                gudtSYOHN(intLine).mdecTDKINS = CDec(strData.Trim)
            Case 40 '帳合出荷単価
                gudtSYOHN(intLine).mdecTDKIN = CDec(strData.Trim)
            Case 41 '仕入先１
                gudtSYOHN(intLine).mintSIIRE1 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Same supplier lookup as code 32, applied to the first alternate supplier and
                    ' its price block that follows.
                    If Not FncSiire_Check(gudtSYOHN(intLine).mintSIIRE1) = True Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintSIIRE1 & ")"
                    End If
                End If
            Case 42 '上代Ｓ１
                gudtSYOHN(intLine).mdecUKINS1 = CDec(strData.Trim)
            Case 43 '上代単価１
                gudtSYOHN(intLine).mdecUKIN1 = CDec(strData.Trim)
            Case 44 '出荷Ｓ１
                gudtSYOHN(intLine).mdecDKINS1 = CDec(strData.Trim)
            Case 45 '下代単価１
                gudtSYOHN(intLine).mdecDKIN1 = CDec(strData.Trim)
            Case 46 '仕入先２
                gudtSYOHN(intLine).mintSIIRE2 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Same supplier lookup again, for the second alternate supplier.
                    If Not FncSiire_Check(gudtSYOHN(intLine).mintSIIRE2) = True Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintSIIRE2 & ")"
                    End If
                End If
            Case 47 '上代Ｓ２
                gudtSYOHN(intLine).mdecUKINS2 = CDec(strData.Trim)
            Case 48 '上代単価２
                gudtSYOHN(intLine).mdecUKIN2 = CDec(strData.Trim)
            Case 49 '出荷Ｓ２
                gudtSYOHN(intLine).mdecDKINS2 = CDec(strData.Trim)
            Case 50 '出荷単価２
                gudtSYOHN(intLine).mdecDKIN2 = CDec(strData.Trim)
            Case 51 '訓練上代１
                gudtSYOHN(intLine).mdecKUKIN1 = CDec(strData.Trim)
            Case 52 '訓練上代２
                gudtSYOHN(intLine).mdecKUKIN2 = CDec(strData.Trim)
            Case 53 '訓練上代３
                gudtSYOHN(intLine).mdecKUKIN3 = CDec(strData.Trim)
            Case 54 '登録日
                ' Dates are held as Integer, so the text must be numeric and fit that range before
                ' FncDate_Check decides whether it is valid.
                gudtSYOHN(intLine).mintUDATE = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncDate_Check(gudtSYOHN(intLine).mintUDATE) Then
                        gudtSYOHN(intLine).mintERR = 1
                        ' Date failures append the literal (DATE) rather than the number, so the
                        ' message names the field but not the rejected value.
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(DATE)"
                    End If
                End If
            Case 55 '販売開始日
                gudtSYOHN(intLine).mintSSDATE = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Same conditional date check as code 54, applied to this date.
                    If Not FncDate_Check(gudtSYOHN(intLine).mintSSDATE) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(DATE)"
                    End If
                End If
            Case 56 '販売終了日
                gudtSYOHN(intLine).mintESDATE = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Same conditional date check, here for the end date.
                    If Not FncDate_Check(gudtSYOHN(intLine).mintESDATE) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(DATE)"
                    End If
                End If
            Case 57 'カラーＮｏ
                gudtSYOHN(intLine).mintCOLONO = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Same lookup routine with a different fixed first argument; the pattern
                    ' repeats through codes 58, 59 and 62 to 67.
                    If Not FncSName_Check(8, gudtSYOHN(intLine).mintCOLONO) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintCOLONO & ")"
                    End If
                End If
            Case 58 'サイズＮｏ
                gudtSYOHN(intLine).mintSIZENO = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(6, gudtSYOHN(intLine).mintSIZENO) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintSIZENO & ")"
                    End If
                End If
            Case 59 '季節
                gudtSYOHN(intLine).mintKISETU = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(3, gudtSYOHN(intLine).mintKISETU) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKISETU & ")"
                    End If
                End If
            Case 60 '現価計算用区
                gudtSYOHN(intLine).mintGENKA = CInt(strData.Trim)
            Case 61 '計算数
                gudtSYOHN(intLine).mintPRES = CInt(strData.Trim)
            Case 62 '規格１
                gudtSYOHN(intLine).mintKIKAKCD1 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(61, gudtSYOHN(intLine).mintKIKAKCD1) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKIKAKCD1 & ")"
                    End If
                End If
            Case 63 '規格２
                gudtSYOHN(intLine).mintKIKAKCD2 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(62, gudtSYOHN(intLine).mintKIKAKCD2) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKIKAKCD2 & ")"
                    End If
                End If
            Case 64 '規格３
                gudtSYOHN(intLine).mintKIKAKCD3 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(63, gudtSYOHN(intLine).mintKIKAKCD3) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKIKAKCD3 & ")"
                    End If
                End If
            Case 65 '規格４
                gudtSYOHN(intLine).mintKIKAKCD4 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(64, gudtSYOHN(intLine).mintKIKAKCD4) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKIKAKCD4 & ")"
                    End If
                End If
            Case 66 '規格５
                gudtSYOHN(intLine).mintKIKAKCD5 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(65, gudtSYOHN(intLine).mintKIKAKCD5) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKIKAKCD5 & ")"
                    End If
                End If
            Case 67 '規格６
                gudtSYOHN(intLine).mintKIKAKCD6 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    If Not FncSName_Check(66, gudtSYOHN(intLine).mintKIKAKCD6) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintKIKAKCD6 & ")"
                    End If
                End If
            Case 68 '品区１
                gudtSYOHN(intLine).mintHINKUBN1 = CInt(strData.Trim)
            Case 69 '品区２
                gudtSYOHN(intLine).mintHINKUBN2 = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Here the first argument is the value read for code 68 on the same row rather
                    ' than a fixed number, so code 68 must be processed before code 69 for intLine
                    ' or the check pairs code 69 with a stale or default value.
                    If Not FncSName_Check(gudtSYOHN(intLine).mintHINKUBN1, gudtSYOHN(intLine).mintHINKUBN2) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(" & gudtSYOHN(intLine).mintHINKUBN2 & ")"
                    End If
                End If
            Case 70 '在庫Ｚ個数
                gudtSYOHN(intLine).mdecZKOSU = CDec(strData.Trim)
            Case 71 '在庫Ｚ残高
                gudtSYOHN(intLine).mdecZDKEI = CDec(strData.Trim)
            Case 72 '在庫Ｚ額
                gudtSYOHN(intLine).mdecZUKEI = CDec(strData.Trim)
            Case 73 'オープン
                gudtSYOHN(intLine).mstrOPEN1 = strData.Trim
            Case 74 '緊急区分
                gudtSYOHN(intLine).mintKINKYU = CInt(strData.Trim)
                ' Accepted values are 0 to 4, checked whatever intItemCheck holds; any other
                ' value, such as 5, appends the (C) suffix.
                If gudtSYOHN(intLine).mintKINKYU = 0 Or gudtSYOHN(intLine).mintKINKYU = 1 Or gudtSYOHN(intLine).mintKINKYU = 2 Or gudtSYOHN(intLine).mintKINKYU = 3 Or gudtSYOHN(intLine).mintKINKYU = 4 Then
                    'OK
                Else
                    gudtSYOHN(intLine).mintERR = 1
                    gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(C)"
                End If
            Case 75 '廃止日付
                gudtSYOHN(intLine).mintDELDATE = CInt(strData.Trim)
                If intItemCheck = 1 Then
                    ' Same conditional date check as codes 54 to 56.
                    If Not FncDate_Check(gudtSYOHN(intLine).mintDELDATE) Then
                        gudtSYOHN(intLine).mintERR = 1
                        gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strItemName & "(DATE)"
                    End If
                End If
            Case 76 '発注可否
                ' The Trim function is used here instead of the Trim method; for ordinary text the
                ' result is the same, and the conversion still throws on empty or non-numeric
                ' input.
                gudtSYOHN(intLine).mintHATEN = CInt(Trim(strData))
            Case 77 '単価査定在庫
                gudtSYOHN(intLine).mdecTZAIKO = CDec(Trim(strData))
            Case 90
                'エラーチェック
                gudtSYOHN(intLine).mintERR = 1
            Case 91
                'エラーメッセージ
                gudtSYOHN(intLine).mstrErr = gudtSYOHN(intLine).mstrErr & "," & strData
        End Select

    End Function

End Class
