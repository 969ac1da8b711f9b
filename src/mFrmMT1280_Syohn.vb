' Copies one product row from the loaded array into the shared product object and fills in
' whichever half of each tax-excluded/tax-included cost or price pair is zero. It also sets the
' change-history mode, writes a last-purchase record when cost or supplier changed, and resets the
' screen. SubudtSyohn_To_gobjSyohn fills gobjSyohn.mudtSYOHN(0) and then calls the two zero-input
' calculators on each pair. Each calculator calls sub税率取得, which leaves the rate in gdecTax and
' the rounding type in gintHasuu, and then passes both to gobjTax. The shared gobjTax fields must
' be set before subTAXIN or subTAXOut is called, because the result is read back from gobjTax
' afterwards.
Option Strict Off
Option Explicit On

Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form

#Region "フィールド"

#End Region

#Region "メッソド"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : SubudtSyohn_To_gobjSyohn
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SubudtSyohn_To_gobjSyohn(ByVal intLine As Integer)

        ' Only slot 0 of gobjSyohn.mudtSYOHN is written by this routine, and it is filled after
        ' the clear call. Every later step, including the calculators and fnc最終仕入登録, reads from
        ' slot 0.
        With gobjSyohn

            '' データをクリア
            .sub商品_Clear_All()

            '' gobjSYOHNにデータをセット
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            ' The fields are copied one by one from row intLine. intLine must be a valid index
            ' into gudtSYOHN, or the first read raises an index error. The company is the one
            ' exception: it comes from gintIni会社, not from the source row.
            .mudtSYOHN(0).mintTENPO = gudtSYOHN(intLine).mintTENPO
            .mudtSYOHN(0).mlngCD = gudtSYOHN(intLine).mlngCD
            .mudtSYOHN(0).mlngSCD = gudtSYOHN(intLine).mlngSCD
            .mudtSYOHN(0).mstrNM = gudtSYOHN(intLine).mstrNM             ''No,002=A
            .mudtSYOHN(0).mstrKANA = gudtSYOHN(intLine).mstrKANA         ''No,002=A
            .mudtSYOHN(0).mstrKIKAKU = gudtSYOHN(intLine).mstrKIKAKU     ''No,002=A
            .mudtSYOHN(0).mintBUMON = gudtSYOHN(intLine).mintBUMON
            .mudtSYOHN(0).mintMAKER = gudtSYOHN(intLine).mintMAKER       ''No,002=A
            .mudtSYOHN(0).mintCLASS = gudtSYOHN(intLine).mintCLASS       ''No,002=A
            .mudtSYOHN(0).mintREPOT = gudtSYOHN(intLine).mintREPOT       ''No,002=A
            .mudtSYOHN(0).mstrHINBAN = gudtSYOHN(intLine).mstrHINBAN     ''No,002=A
            .mudtSYOHN(0).mstrCOLOR = gudtSYOHN(intLine).mstrCOLOR       ''No,002=A
            .mudtSYOHN(0).mstrSSIZE = gudtSYOHN(intLine).mstrSSIZE       ''No,002=A
            .mudtSYOHN(0).mintURITAX = gudtSYOHN(intLine).mintURITAX     ''No,002=A
            .mudtSYOHN(0).mintSIRTAX = gudtSYOHN(intLine).mintSIRTAX     ''No,002=A
            .mudtSYOHN(0).mintITAK = gudtSYOHN(intLine).mintITAK       ''No,002=A
            .mudtSYOHN(0).mintSETKUB = gudtSYOHN(intLine).mintSETKUB     ''No,002=A
            .mudtSYOHN(0).mintNKUBN1 = gudtSYOHN(intLine).mintNKUBN1     ''No,002=A
            .mudtSYOHN(0).mintNKUBN2 = gudtSYOHN(intLine).mintNKUBN2     ''No,002=A
            .mudtSYOHN(0).mintPBAISU = gudtSYOHN(intLine).mintPBAISU     ''No,002=A
            .mudtSYOHN(0).mintMIX = gudtSYOHN(intLine).mintMIX         ''No,002=A
            .mudtSYOHN(0).mintTANABAN = gudtSYOHN(intLine).mintTANABAN   ''No,002=A
            .mudtSYOHN(0).mlngTANTO = gudtSYOHN(intLine).mlngTANTO      ''No,002=A
            .mudtSYOHN(0).mintSYUKYU = gudtSYOHN(intLine).mintSYUKYU     ''No,002=A
            .mudtSYOHN(0).mdecDOSUU = gudtSYOHN(intLine).mdecDOSUU       ''No,002=A
            .mudtSYOHN(0).mdecYOURYOU = gudtSYOHN(intLine).mdecYOURYOU   ''No,002=A
            .mudtSYOHN(0).mdecIRISUU = gudtSYOHN(intLine).mdecIRISUU     ''No,002=A
            .mudtSYOHN(0).mintTANI = gudtSYOHN(intLine).mintTANI         ''No,002=A
            .mudtSYOHN(0).mdecTEIKA = gudtSYOHN(intLine).mdecTEIKA       ''No,002=A
            .mudtSYOHN(0).mdecIDKIN = gudtSYOHN(intLine).mdecIDKIN       ''No,002=A
            .mudtSYOHN(0).mintSIIRE = gudtSYOHN(intLine).mintSIIRE
            .mudtSYOHN(0).mdecUKINS = gudtSYOHN(intLine).mdecUKINS
            .mudtSYOHN(0).mdecUKIN = gudtSYOHN(intLine).mdecUKIN
            .mudtSYOHN(0).mdecDKINS = gudtSYOHN(intLine).mdecDKINS
            .mudtSYOHN(0).mdecDKIN = gudtSYOHN(intLine).mdecDKIN
            .mudtSYOHN(0).mdecTUKINS = gudtSYOHN(intLine).mdecTUKINS
            .mudtSYOHN(0).mdecTUKIN = gudtSYOHN(intLine).mdecTUKIN
            .mudtSYOHN(0).mdecTDKINS = gudtSYOHN(intLine).mdecTDKINS
            .mudtSYOHN(0).mdecTDKIN = gudtSYOHN(intLine).mdecTDKIN
            .mudtSYOHN(0).mintSIIRE1 = gudtSYOHN(intLine).mintSIIRE1
            .mudtSYOHN(0).mdecUKINS1 = gudtSYOHN(intLine).mdecUKINS1
            .mudtSYOHN(0).mdecUKIN1 = gudtSYOHN(intLine).mdecUKIN1
            .mudtSYOHN(0).mdecDKINS1 = gudtSYOHN(intLine).mdecDKINS1
            .mudtSYOHN(0).mdecDKIN1 = gudtSYOHN(intLine).mdecDKIN1
            .mudtSYOHN(0).mintSIIRE2 = gudtSYOHN(intLine).mintSIIRE2
            .mudtSYOHN(0).mdecUKINS2 = gudtSYOHN(intLine).mdecUKINS2
            .mudtSYOHN(0).mdecUKIN2 = gudtSYOHN(intLine).mdecUKIN2
            .mudtSYOHN(0).mdecDKINS2 = gudtSYOHN(intLine).mdecDKINS2
            .mudtSYOHN(0).mdecDKIN2 = gudtSYOHN(intLine).mdecDKIN2
            .mudtSYOHN(0).mdecKUKIN1 = gudtSYOHN(intLine).mdecKUKIN1       ''No,002=A
            .mudtSYOHN(0).mdecKUKIN2 = gudtSYOHN(intLine).mdecKUKIN2       ''No,002=A
            .mudtSYOHN(0).mdecKUKIN3 = gudtSYOHN(intLine).mdecKUKIN3       ''No,002=A
            .mudtSYOHN(0).mintUDATE = gudtSYOHN(intLine).mintUDATE
            .mudtSYOHN(0).mintSETDATE = gudtSYOHN(intLine).mintSETDATE
            .mudtSYOHN(0).mintHENDATE = gudtSYOHN(intLine).mintHENDATE
            .mudtSYOHN(0).mintDELDATE = gudtSYOHN(intLine).mintDELDATE
            .mudtSYOHN(0).mintKOSDATE = gudtSYOHN(intLine).mintKOSDATE
            .mudtSYOHN(0).mintKOSTIME = gudtSYOHN(intLine).mintKOSTIME
            ' The terminal and program ID copied here and below are overwritten after the 0147
            ' block, so the values from the source row never survive.
            .mudtSYOHN(0).mintTNMTNO = gudtSYOHN(intLine).mintTNMTNO
            .mudtSYOHN(0).mstrPGMID = gudtSYOHN(intLine).mstrPGMID

            'Update No.0147 Add Start
            .mudtSYOHN(0).mintSSDATE = gudtSYOHN(intLine).mintSSDATE
            ' These fields are copied the same way as the earlier ones. None of them is used by
            ' the tax calculations further down.
            .mudtSYOHN(0).mintESDATE = gudtSYOHN(intLine).mintESDATE
            .mudtSYOHN(0).mintCOLONO = gudtSYOHN(intLine).mintCOLONO
            .mudtSYOHN(0).mintSIZENO = gudtSYOHN(intLine).mintSIZENO
            .mudtSYOHN(0).mintKISETU = gudtSYOHN(intLine).mintKISETU
            .mudtSYOHN(0).mintGENKA = gudtSYOHN(intLine).mintGENKA
            .mudtSYOHN(0).mintPRES = gudtSYOHN(intLine).mintPRES
            .mudtSYOHN(0).mintKIKAKCD1 = gudtSYOHN(intLine).mintKIKAKCD1
            .mudtSYOHN(0).mintKIKAKCD2 = gudtSYOHN(intLine).mintKIKAKCD2
            .mudtSYOHN(0).mintKIKAKCD3 = gudtSYOHN(intLine).mintKIKAKCD3
            .mudtSYOHN(0).mintKIKAKCD4 = gudtSYOHN(intLine).mintKIKAKCD4
            .mudtSYOHN(0).mintKIKAKCD5 = gudtSYOHN(intLine).mintKIKAKCD5
            .mudtSYOHN(0).mintKIKAKCD6 = gudtSYOHN(intLine).mintKIKAKCD6
            .mudtSYOHN(0).mintHINKUBN1 = gudtSYOHN(intLine).mintHINKUBN1
            .mudtSYOHN(0).mintHINKUBN2 = gudtSYOHN(intLine).mintHINKUBN2
            .mudtSYOHN(0).mdecZKOSU = gudtSYOHN(intLine).mdecZKOSU
            .mudtSYOHN(0).mdecZDKEI = gudtSYOHN(intLine).mdecZDKEI
            .mudtSYOHN(0).mdecZUKEI = gudtSYOHN(intLine).mdecZUKEI
            .mudtSYOHN(0).mstrOPEN1 = gudtSYOHN(intLine).mstrOPEN1
            .mudtSYOHN(0).mintKINKYU = gudtSYOHN(intLine).mintKINKYU
            'Update No.0147 Add End

            .mudtSYOHN(0).mintTNMTNO = gintIni端末
            .mudtSYOHN(0).mstrPGMID = gstrPGMID

            ''ゼロ入力自動計算
            subゼロ入力自動計算_原価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintSIRTAX, .mudtSYOHN(0).mdecDKIN, .mudtSYOHN(0).mdecDKINS)
            ' Each pair is passed ByRef, so the zero side is filled in place from the other side.
            ' The regular cost and both extra costs use the purchase tax class mintSIRTAX.
            subゼロ入力自動計算_原価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintSIRTAX, .mudtSYOHN(0).mdecDKIN1, .mudtSYOHN(0).mdecDKINS1)
            subゼロ入力自動計算_原価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintSIRTAX, .mudtSYOHN(0).mdecDKIN2, .mudtSYOHN(0).mdecDKINS2)

            ' The three sale prices use the sales tax class mintURITAX instead. All six calls take
            ' the department from mintBUMON, so each one repeats the rate lookup.
            subゼロ入力自動計算_売価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintURITAX, .mudtSYOHN(0).mdecUKIN, .mudtSYOHN(0).mdecUKINS)
            subゼロ入力自動計算_売価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintURITAX, .mudtSYOHN(0).mdecUKIN1, .mudtSYOHN(0).mdecUKINS1)
            subゼロ入力自動計算_売価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintURITAX, .mudtSYOHN(0).mdecUKIN2, .mudtSYOHN(0).mdecUKINS2)

            ' The 特 cost and price pairs (TDKIN/TDKINS, TUKIN/TUKINS) get the same treatment,
            ' using the purchase and sales tax classes respectively.
            subゼロ入力自動計算_原価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintSIRTAX, .mudtSYOHN(0).mdecTDKIN, .mudtSYOHN(0).mdecTDKINS)
            subゼロ入力自動計算_売価(.mudtSYOHN(0).mintBUMON, .mudtSYOHN(0).mintURITAX, .mudtSYOHN(0).mdecTUKIN, .mudtSYOHN(0).mdecTUKINS)

        End With

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : subゼロ入力自動計算_原価
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub subゼロ入力自動計算_原価(ByVal int部門 As Integer, ByVal int税区分仕入 As Integer,
                                            ByRef dec税抜原価 As Decimal, ByRef dec税込原価 As Decimal)

        ''原価 ゼロのとき計算
        If (dec税抜原価 = 0 And dec税込原価 = 0) Or (dec税抜原価 <> 0 And dec税込原価 <> 0) Then
            ' Only a pair with exactly one zero side is calculated. For example, DKIN=100 and
            ' DKINS=0 fills DKINS. A pair of 0 and 0, or two non-zero values, is left untouched
            ' even if the values disagree.
            Exit Sub
        End If

        ' The zero side decides the direction: a zero tax-included value is computed from the
        ' tax-excluded one, otherwise the reverse.
        If dec税込原価 = 0 Then
            ''税込原価計算
            If int税区分仕入 = 2 Then   ''非課税
                ' Tax class 2 is non-taxable, so both sides carry the same amount and no rate
                ' lookup is done.
                dec税込原価 = dec税抜原価
            Else                        ''課税(非課税以外)
                ' Refreshes gdecTax and gintHasuu for this department. If either master lookup
                ' fails, both remain 0 and are passed to gobjTax as 0.
                Call sub税率取得(int部門)

                gobjTax.mdecTAXOutData = dec税抜原価
                gobjTax.mintTAX = gdecTax
                gobjTax.mintInType = gintHasuu     ''端数の丸め方（0:四捨五入,1:切り捨て,2:切り上げ）
                ' Cost calculations pass 2 as mintInKeta, while the sale-price routine passes 0.
                ' The rounding itself, steered by gintHasuu, happens inside gobjTax.
                gobjTax.mintInKeta = 2
                ' subTAXIN takes its input from mdecTAXOutData, set above, and leaves its result
                ' in mdecTAXInData, which is read on the next line.
                gobjTax.subTAXIN()
                dec税込原価 = gobjTax.mdecTAXInData
            End If

        Else
            ''税抜原価計算
            If int税区分仕入 = 2 Then   ''非課税
                ' The reverse direction for a non-taxable class is a straight copy of the
                ' tax-included amount.
                dec税抜原価 = dec税込原価
            Else                        ''課税(非課税以外)
                Call sub税率取得(int部門)

                gobjTax.mdecTAXInData = dec税込原価
                gobjTax.mintTAX = gdecTax
                gobjTax.mintInType = gintHasuu     ''端数の丸め方（0:四捨五入,1:切り捨て,2:切り上げ）
                gobjTax.mintInKeta = 2
                ' subTAXOut works the opposite way: it reads mdecTAXInData and leaves the
                ' tax-excluded result in mdecTAXOutData.
                gobjTax.subTAXOut()
                dec税抜原価 = gobjTax.mdecTAXOutData
            End If
        End If

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : subゼロ入力自動計算_売価
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub subゼロ入力自動計算_売価(ByVal int部門 As Integer, ByVal int税区分売上 As Integer,
                                            ByRef dec税抜売価 As Decimal, ByRef dec税込売価 As Decimal)

        ''売価 ゼロのとき計算
        If (dec税抜売価 = 0 And dec税込売価 = 0) Or (dec税抜売価 <> 0 And dec税込売価 <> 0) Then
            ' Same guard as the cost routine: both sides zero or both non-zero means nothing is
            ' computed. For example, UKIN=0 and UKINS=1080 fills UKIN.
            Exit Sub
        End If

        If dec税込売価 = 0 Then
            ''税込売価計算
            If int税区分売上 = 2 Then   ''非課税
                dec税込売価 = dec税抜売価
            Else                        ''課税(非課税以外)
                Call sub税率取得(int部門)

                gobjTax.mdecTAXOutData = dec税抜売価
                gobjTax.mintTAX = gdecTax
                gobjTax.mintInType = gintHasuu     ''端数の丸め方（0:四捨五入,1:切り捨て,2:切り上げ）
                ' Sale prices pass 0 as mintInKeta, unlike the 2 used for costs. Apart from that
                ' and the tax-class argument, the logic mirrors the cost routine.
                gobjTax.mintInKeta = 0
                gobjTax.subTAXIN()
                dec税込売価 = gobjTax.mdecTAXInData
            End If

        Else
            ''税抜売価計算
            If int税区分売上 = 2 Then   ''非課税
                ' A non-taxable sale price is copied unchanged from the tax-included side.
                dec税抜売価 = dec税込売価
            Else                        ''課税(非課税以外)
                Call sub税率取得(int部門)

                gobjTax.mdecTAXInData = dec税込売価
                gobjTax.mintTAX = gdecTax
                gobjTax.mintInType = gintHasuu     ''端数の丸め方（0:四捨五入,1:切り捨て,2:切り上げ）
                gobjTax.mintInKeta = 0
                ' The department's rate and rounding type are loaded by the sub税率取得 call above
                ' before this conversion runs.
                gobjTax.subTAXOut()
                dec税抜売価 = gobjTax.mdecTAXOutData
            End If
        End If

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : sub税率取得
    ''' </summary>
    ''' <param name="inBumon">部門コード</param>
    ''' --------------------------------------------------------------------------------
    Private Sub sub税率取得(ByRef inBumon As Integer)

        ' Both shared outputs are reset first, so any failed lookup leaves a rate of 0 and
        ' rounding type 0 rather than stale values from an earlier department.
        gdecTax = 0
        gintHasuu = 0

        '' 部門マスタ呼び出し
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        ' The department master is queried through a fresh one-element array keyed by company and
        ' department. fnc部門_get's result is then read back from slot 0. inBumon is declared ByRef
        ' but is only read here.
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = inBumon

        If gobjBumon.fnc部門_get() = True Then
            ''消費税マスタ呼び出し
            '' データをクリア
            gobjTaxmf.mudtTAXMF = New clsTAXMF.mclsTAXMF.Data(0) {}
            gobjTaxmf.mudtTAXMF(0).mintKAISYA = gintIni会社
            ' The department record's tax number is the key into the tax master, so this lookup
            ' depends on the department lookup having succeeded.
            gobjTaxmf.mudtTAXMF(0).mintCD = gobjBumon.mudtBUMON(0).mintTAXNO
            If gobjTaxmf.fnc税_get() = True Then
                ' The system date is fetched so the switch-over value ZDATE can be compared
                ' against it.
                gobjCommDB.pfcGetSysdate()

                ' A ZDATE of 0, or a ZDATE greater than the system date, selects RITU1; otherwise
                ' RITU2 is used. For example, ZDATE=100 with SYSDATE=99 gives RITU1, and
                ' SYSDATE=100 or 101 gives RITU2.
                If gobjTaxmf.mudtTAXMF(0).mintZDATE = 0 Or gobjTaxmf.mudtTAXMF(0).mintZDATE > gobjCommDB.mintSYSDATE Then
                    gdecTax = gobjTaxmf.mudtTAXMF(0).mdecRITU1
                Else
                    gdecTax = gobjTaxmf.mudtTAXMF(0).mdecRITU2
                End If
                ' The rounding type is taken from the tax master whichever rate was chosen.
                gintHasuu = gobjTaxmf.mudtTAXMF(0).mintHASU
            End If
        End If

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : sub商品変更履歴対応
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub sub商品変更履歴対応(ByVal str区分 As String)

        ' The processing flag comes from gdtbSname. Rows.Find with a two-value key requires that
        ' table's primary key to be two columns, matched in this order (999, 32).
        Dim intProcFlg As Integer           ''処理フラグ
        Dim objKey(1) As Object
        objKey(0) = 999
        objKey(1) = 32
        Dim drSname As DataRow = gdtbSname.Rows.Find(objKey)
        If drSname Is Nothing Then
            intProcFlg = 0
        Else
            ' A missing row gives flag 0. A present row is converted with CInt, so a null or
            ' non-numeric VALUE1 raises an error.
            intProcFlg = CInt(drSname("VALUE1"))
        End If

        With gobjSyohn
            ' The mode is reset on every call, so it stays 0 unless the flag is 1 and
            ' FncSYOHNPR_Check returns True. AndAlso skips that check entirely when the flag is
            ' not 1.
            .mintSyohnPR_Mode = 0
            If intProcFlg = 1 _
                        AndAlso gobjSYOHNPR.FncSYOHNPR_Check() = True Then

                ' "新規" gives mode 1. "変更" gives mode 2 when gintDELDATE_OLD is 0, otherwise 4. Any
                ' other str区分 leaves mode 0, yet the terminal, staff and program fields below are
                ' still set.
                Select Case str区分
                    Case "新規"
                        .mintSyohnPR_Mode = 1
                    Case "変更"
                        If gintDELDATE_OLD = 0 Then
                            .mintSyohnPR_Mode = 2
                        Else
                            .mintSyohnPR_Mode = 4
                        End If
                End Select

                .mintSyohnPR_TNMTNO = gintIni端末
                ' The staff code is read from CntHP.mcntHP_NAME(8) with CLng, which raises an
                ' error if that value is not numeric.
                .mlngSyohnPR_TANTO = CLng(CntHP.mcntHP_NAME(8))
                .mstrSyohnPR_PGMID = gstrPGMID
            End If
        End With

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : fnc最終仕入登録
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Function fnc最終仕入登録() As Boolean

        ' Starts True, so the function reports success when the XML setting Xml最終仕入Set is not 1 or
        ' when nothing needs writing. The 最終仕入 write happens only when the setting is 1, cost is
        ' not 0 on both sides, and at least one of DKIN, DKINS or SIIRE differs from its _OLD
        ' value.
        Dim blnFlag As Boolean = True

        ''システム情報XML 参照
        If CType(gobjCommDB.Xml初期設定.Xml最終仕入Set, Integer) = 1 Then
            ''原価を変更した場合、最終仕入設定反映する
            If gobjSyohn.mudtSYOHN(0).mdecDKIN = 0 And
                       gobjSyohn.mudtSYOHN(0).mdecDKINS = 0 Then

            ElseIf gdecDKIN_OLD = gobjSyohn.mudtSYOHN(0).mdecDKIN And
                   gdecDKINS_OLD = gobjSyohn.mudtSYOHN(0).mdecDKINS And
                   gintSIIRE_OLD = gobjSyohn.mudtSYOHN(0).mintSIIRE Then

            Else
                ''原価、仕入先が入力された場合、最終仕入設定反映する
                With gobjLastSiire
                    ' The last-purchase record reuses gobjSyohn's mtrnOracle, so its write runs on
                    ' the same transaction object as the product update.
                    .mtrnOracle = gobjSyohn.mtrnOracle              ''Update No.0147 Add
                    .mintKAISYA = gintIni会社
                    .mintTENPO = gobjSyohn.mudtSYOHN(0).mintTENPO
                    .mlngJAN = gobjSyohn.mudtSYOHN(0).mlngCD
                    ' Format returns an eight-digit string, which Option Strict Off lets convert
                    ' implicitly to the integer field.
                    .mintLDATE = Format(Now(), "yyyyMMdd")
                    .mintSIIRE = gobjSyohn.mudtSYOHN(0).mintSIIRE
                    .mdecDKIN = gobjSyohn.mudtSYOHN(0).mdecDKIN
                    .mdecDKINS = gobjSyohn.mudtSYOHN(0).mdecDKINS
                    .mdecUKIN = gobjSyohn.mudtSYOHN(0).mdecUKIN
                    .mdecUKINS = gobjSyohn.mudtSYOHN(0).mdecUKINS
                    .mintTNMTNO = gintIni端末
                    .mstrPGMID = gstrPGMID
                    ' The write's Boolean result becomes the function's return value, letting the
                    ' caller react to a failed write.
                    blnFlag = .Fnc最終仕入書込み()
                End With
            End If
        End If

        Return blnFlag

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 関数名     : sub画面初期化
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Sub sub画面初期化()

        ' When gudt項目Data(2).intFlag is 1, the store labels are hidden. Their text is still
        ' cleared below.
        If gudt項目Data(2).intFlag = 1 Then
            lblTenpo.Visible = False
            lblTenpoNM.Visible = False
        End If

        ''タイトル
        Me.lblTiTle.Text = gstrMT1280Title.Trim
        ''種別
        If gint1LineFlag = 1 Then
            ' With a 種別 line present, the label also shows gstr種別 unless that value is empty.
            If gstr種別 = "" Then
                Me.lbl種別.Text = "種別の行があります。"
            Else
                Me.lbl種別.Text = "種別の行があります。種別は : " & gstr種別 & " です。 "
            End If
        Else
            Me.lbl種別.Text = "種別の行はありません。"

        End If

        ' The header label text depends only on gint2LineFlag being 1.
        If gint2LineFlag = 1 Then
            Me.lblヘッド.Text = "ヘッドの行があります。"
        Else
            Me.lblヘッド.Text = "ヘッドの行はありません。"
        End If

        ' The file path and every counter label are blanked so no figures from an earlier run
        ' remain on screen.
        Me.txtCSV_File.Text = ""
        Me.lblRead_Co.Text = ""

        Me.lblOK_Co.Text = ""
        Me.lblNG_Co.Text = ""

        '''店NM
        Me.lblTenpoNM.Text = ""

        Me.lblSyori_Co.Text = ""
        Me.lblTouroku_Co.Text = ""

        '店舗
        gFrm店舗選択.mstr名称 = "対象店舗自由"
        ' Resets the store-selection form with the caption "対象店舗自由" and the subProc_Ｇ全解除 call.
        gFrm店舗選択.subProc_Ｇ全解除()


        'Function Keyセット
        Me.Fkey(1) = True
        ' Each Fkey index records whether that function key is enabled. subFkey_Function applies
        ' the whole set afterwards, so all flags must be assigned before that call.
        Me.Fkey(3) = True
        Me.Fkey(5) = False
        Me.Fkey(6) = False
        Me.Fkey(7) = False
        Me.Fkey(8) = False
        Me.Fkey(10) = False
        Me.Fkey(9) = True
        Me.Fkey(11) = True
        Me.Fkey(12) = False
        Me.Fkey(13) = True
        Me.Fkey(17) = True
        Me.Fkey(21) = True


        Call subFkey_Function()

        '右下メッセージ（右から左へスクロールするメッセージ）
        Me.CntFP.mcntFPstrMsg = ""
        ' Mode 5 displays the scrolling message, here with empty text, so no leftover message
        ' stays visible.
        Me.CntFP.cntsubFP_Disp(5)       ''メッセージ通常表示

        '右下バー
        Me.CntFP.mcntFPintPbar(0) = 0

        Me.CntFP.mcntFPintPbar(1) = 0
        ' Both progress-bar values are zeroed before mode 6 redraws the bar.
        Me.CntFP.cntsubFP_Disp(6)       '' バー表示


    End Sub

#End Region

#Region "構造体"

    ''' <summary>
    ''' Holds one string per named setting: title, 種別 and header lines, product columns, prices for
    ''' each supplier slot, stock figures, report header and printer.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml種別 As String
        Public Xmlヘダー As String
        Public Xml店舗 As String
        Public Xml商品 As String
        Public Xmlサブ As String
        Public Xml漢字 As String
        Public Xmlカナ As String
        Public Xml規格 As String
        Public Xml部門 As String
        Public Xmlメーカー As String
        Public Xmlクラス As String
        Public Xmlレポ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml税売上 As String
        Public Xml税仕入 As String
        Public Xml委託 As String
        Public Xmlセット As String
        Public Xml値引1 As String
        Public Xml値引2 As String
        Public Xmlポイント As String
        Public Xmlミックス As String
        Public Xml棚番 As String
        Public Xml担当者 As String
        Public Xml酒級 As String
        Public Xml度数 As String
        Public Xml容量 As String
        Public Xml入り数 As String
        Public Xml単位 As String
        Public Xml定価 As String
        Public Xml移動平均 As String
        Public Xml仕入先 As String
        Public Xml売価込 As String
        Public Xml売価 As String
        Public Xml原価込 As String
        Public Xml原価 As String
        Public Xml特売価込 As String
        Public Xml特売価 As String
        Public Xml特原価込 As String
        Public Xml特原価 As String
        Public Xml仕入先1 As String
        Public Xml売価1込 As String
        Public Xml売価1 As String
        Public Xml原価1込 As String
        Public Xml原価1 As String
        Public Xml仕入先2 As String
        Public Xml売価2込 As String
        Public Xml売価2 As String
        Public Xml原価2込 As String
        Public Xml原価2 As String
        Public Xml顧客単価1 As String
        Public Xml顧客単価2 As String
        Public Xml顧客単価3 As String
        Public Xml最終売上 As String
        Public Xml最初仕入 As String
        Public Xml最終仕入 As String
        Public Xmlカラー番 As String
        Public Xmlサイズ番 As String
        Public Xml季節 As String
        Public Xml原価金額 As String
        Public Xmlプレス As String
        Public Xml企画1 As String
        Public Xml企画2 As String
        Public Xml企画3 As String
        Public Xml企画4 As String
        Public Xml企画5 As String
        Public Xml企画6 As String
        Public Xml品番1 As String
        Public Xml品番2 As String
        Public Xml在庫数量 As String
        Public Xml在庫下代 As String
        Public Xml在庫上代 As String
        Public Xml自由1 As String
        Public Xml緊急登録 As String
        Public Xml削除日 As String
        Public Xml発注点 As String
        Public Xml適正在庫 As String
        Public Xml帳票ヘッダーA As String
        Public Xmlプリンター As String
    End Structure

#End Region

#Region "Windows フォーム デザイナで生成されたコード "

#End Region

End Class
