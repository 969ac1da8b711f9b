Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form

#Region "XML宣言"

#End Region


    ''' <summary>
    ''' Puts one row of gudtSYOHN back to its empty state. Numbers become 0 and most strings become
    ''' "". The numbers at the end of each field comment give the field's digits and decimals.
    ''' intLine must be a valid index into gudtSYOHN. mintHinban_Flag is zeroed so a reused row
    ''' carries no earlier insert or update choice into FncHinban_Write. mintERR is zeroed so the
    ''' row stays off the error list that mFrmRptPrint builds from rows with mintERR &lt;&gt; 0.
    ''' </summary>
    Private Sub SubGobjSyohn_New(ByVal intLine As Integer)
        With gudtSYOHN(intLine)
            .mintKAISYA = 0             '会社                            4 , 0
            .mintTENPO = 0              '店舗                            4 , 0
            .mlngCD = 0                 '商品コード                     13 , 0
            .mlngSCD = 0                'サブコード                     13 , 0
            .mstrNM = ""                '漢字名称                       50 , 0
            .mstrKANA = ""              'カナ名称                       32 , 0
            .mstrKIKAKU = ""            '規格                            7 , 0
            .mintBUMON = 0              '部門コード                      4 , 0
            .mintMAKER = 0              'メーカーコード                  9 , 0
            .mintCLASS = 0              'クラスコード                    4 , 0
            .mintREPOT = 0              'レポート                        4 , 0
            .mstrHINBAN = ""            '品番                           15 , 0
            .mstrCOLOR = ""             'カラー名称                     10 , 0
            .mstrSSIZE = ""             'サイズ名称                     10 , 0
            .mintURITAX = 0             '売上税区分コード                1 , 0
            .mintSIRTAX = 0             '仕入税区分コード                1 , 0
            .mintITAK = 0               '委託区分                        1 , 0
            .mintSETKUB = 0             'セット区分                      1 , 0
            .mintNKUBN1 = 0             '値引区分１                      1 , 0
            .mintNKUBN2 = 0             '値引区分２                      1 , 0
            .mintPBAISU = 0             'ポイント倍数                    2 , 0
            .mintMIX = 0                'ミックスマッチ                  3 , 0
            .mintTANABAN = 0            '棚番号                          8 , 0
            .mlngTANTO = 0              '担当者コード                    5 , 0
            .mintSYUKYU = 0             '酒級                            2 , 0
            .mdecDOSUU = 0              '度数                            3 , 1
            .mdecYOURYOU = 0            '容量                           10 , 2
            .mdecIRISUU = 0             '入り数                          9 , 2
            .mintTANI = 0               '単位                            2 , 0
            .mdecTEIKA = 0              '定価                            9 , 2
            .mdecIDKIN = 0              '移動平均原価                    9 , 2
            .mintSIIRE = 0              '仕入先                          6 , 0
            .mdecUKINS = 0              '売価金額下限                    9 , 2
            .mdecUKIN = 0               '売価金額                        9 , 2
            .mdecDKINS = 0              '原価金額下限                    9 , 2
            .mdecDKIN = 0               '原価金額                        9 , 2
            .mdecTUKINS = 0             '特売価金額下限                  9 , 2
            .mdecTUKIN = 0              '特売価金額                      9 , 2
            .mdecTDKINS = 0             '特売原価金額下限                9 , 2
            .mdecTDKIN = 0              '特売原価金額                    9 , 2
            .mintSIIRE1 = 0             '仕入先コード１                  6 , 0
            .mdecUKINS1 = 0             '売価金額下限１                  9 , 2
            .mdecUKIN1 = 0              '売価金額１                      9 , 2
            .mdecDKINS1 = 0             '原価金額下限１                  9 , 2
            .mdecDKIN1 = 0              '原価金額１                      9 , 2
            .mintSIIRE2 = 0             '仕入先コード２                  6 , 0
            .mdecUKINS2 = 0             '売価金額下限２                  9 , 2
            .mdecUKIN2 = 0              '売価金額２                      9 , 2
            .mdecDKINS2 = 0             '原価金額下限２                  9 , 2
            .mdecDKIN2 = 0              '原価金額２                      9 , 2
            .mdecKUKIN1 = 0             '顧客単価１                      9 , 2
            .mdecKUKIN2 = 0             '顧客単価２                      9 , 2
            .mdecKUKIN3 = 0             '顧客単価３                      9 , 2
            .mintUDATE = 0              '最終売上日付                    8 , 0
            .mintSETDATE = 0            '最終仕入日付                    8 , 0
            .mintHENDATE = 0            '最終返品日付                    8 , 0
            .mintDELDATE = 0            '廃止日                          8 , 0
            .mintKOSDATE = 0            'データ更新日付                  8 , 0
            .mintKOSTIME = 0            'データ更新時刻                  6 , 0
            .mintTNMTNO = 0             '更新者端末番号                  3 , 0
            .mstrPGMID = ""             '更新者プログラムＩＤ            8 , 0
            .mintSSDATE = 0             '初回仕入日付                    8 , 0
            .mintESDATE = 0             '最終仕入日付                    8 , 0
            .mintCOLONO = 0             'カラー                          4 , 0
            .mintSIZENO = 0             'サイズ                          4 , 0
            .mintKISETU = 0             '季節                            2 , 0
            .mintGENKA = 0              '原価印字 (0:通常,1:印字)        8 , 0
            .mintPRES = 0               'プレスキー (0:OFF,1:ON)         9 , 0
            .mintKIKAKCD1 = 0           '企画コード1                     3 , 0
            .mintKIKAKCD2 = 0           '企画コード2                     3 , 0
            .mintKIKAKCD3 = 0           '企画コード3                     3 , 0
            .mintKIKAKCD4 = 0           '企画コード4                     3 , 0
            .mintKIKAKCD5 = 0           '企画コード5                     3 , 0
            .mintKIKAKCD6 = 0           '企画コード6                     3 , 0
            .mintHINKUBN1 = 0           '品番1                           3 , 0
            .mintHINKUBN2 = 0           '品番2                           3 , 0
            .mdecZKOSU = 0              '在庫数量                       11 , 2
            .mdecZDKEI = 0              '在庫下代                       11 , 2
            .mdecZUKEI = 0              '在庫上代                       11 , 2
            ' Unlike the other string fields, mstrOPEN1 and mstrErr start as a single space, not
            ' as "".
            .mstrOPEN1 = " "            'オープン価格指定               10
            .mintKINKYU = 0             '緊急登録
            ' SubHinban_Check sets this flag: 0 means no hinban write, 1 means insert, 2 means
            ' update. FncHinban_Write chooses its write by this value.
            .mintHinban_Flag = 0        '登録フラグ
            ' A nonzero mintERR puts this row on the mFrmRptPrint error list, with mstrErr as the
            ' error text shown in its last column.
            .mintERR = 0                'エラーコード
            .mstrErr = " "              'エラー文字
        End With
    End Sub

    ''' <summary>
    ''' Decides whether the row's maker and hinban pair needs a hinban insert or update, and records
    ''' the choice in mintHinban_Flag. When gintHinban_Syori is 0 it returns at once and leaves the
    ''' flag as it was.
    ''' </summary>
    Private Sub SubHinban_Check(ByVal intLine As Integer)
        If gintHinban_Syori = 0 Then Exit Sub

        With gobjHinban

            ' A maker code of 0 or a blank hinban cannot form a hinban key, so the row is flagged
            ' 0 and nothing is written. Or evaluates both sides, which is harmless here.
            If gudtSYOHN(intLine).mintMAKER = 0 _
             Or Trim(gudtSYOHN(intLine).mstrHINBAN) = vbNullString Then
                gudtSYOHN(intLine).mintHinban_Flag = 0
                Exit Sub
            End If

            ' The key is set on the shared gobjHinban before the check. It uses the same company,
            ' maker and trimmed hinban that the write functions set later, so the check and the
            ' write address the same key.
            .mintKAISYA = gintIni会社
            .mintMAKER = gudtSYOHN(intLine).mintMAKER
            .mstrHINBAN = Trim(gudtSYOHN(intLine).mstrHINBAN)
            ' If Fnc品番_Check returns False, the row is flagged 1 (insert). If it returns True, the
            ' row is flagged 2 (update) only when gintHinban_Update is 1; otherwise the flag keeps
            ' its earlier value, which is 0 after SubGobjSyohn_New.
            If .Fnc品番_Check Then
                If gintHinban_Update = 1 Then
                    gudtSYOHN(intLine).mintHinban_Flag = 2
                End If
            Else
                gudtSYOHN(intLine).mintHinban_Flag = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs SubHinban_Check and then acts on its flag. Flag 1 calls FncHinban_Write_Insert, flag 2
    ''' calls FncHinban_Write_UpDate, and any other value writes nothing. The function returns True
    ''' on every path, and the results of the insert and update calls are not passed back.
    ''' </summary>
    Private Function FncHinban_Write(ByVal intLine As Integer) As Boolean
        FncHinban_Write = True
        ' When hinban processing is off, it returns True without checking or writing.
        If gintHinban_Syori = 0 Then Exit Function
        Call SubHinban_Check(intLine)

        Select Case gudtSYOHN(intLine).mintHinban_Flag
            Case 1
                FncHinban_Write_Insert(intLine)

            Case 2
                FncHinban_Write_UpDate(intLine)

            Case Else
        End Select


    End Function

    ''' <summary>
    ''' Fills gobjHinban from row intLine and calls fnc品番_新規, returning its result. Only element 0
    ''' of mudtHINBAN is filled, and only with four row values: name, season, selling price and
    ''' consignment flag.
    ''' </summary>
    Private Function FncHinban_Write_Insert(ByVal intLine As Integer) As Boolean

        Dim intMAKER As Integer
        Dim strHINBAN As String

        FncHinban_Write_Insert = True

        intMAKER = gudtSYOHN(intLine).mintMAKER
        strHINBAN = Trim(gudtSYOHN(intLine).mstrHINBAN)

        With gobjHinban
            ' The clear runs before the key and field assignments, so the values set below are the
            ' ones in place when fnc品番_新規 runs.
            .sub品番_Clear_All()

            .mintKAISYA = gintIni会社
            .mintMAKER = intMAKER
            .mstrHINBAN = strHINBAN

            ' The name is trimmed and then cut to at most 30 Shift_JIS bytes by Fncバイトカット. For
            ' example, a 20-character full-width name is 40 bytes and is cut to its first 15
            ' characters.
            .mudtHINBAN(0).mstrHINBAN_Nm = Fncバイトカット(Trim(gudtSYOHN(intLine).mstrNM), 30)
            .mudtHINBAN(0).mintKISETU = gudtSYOHN(intLine).mintKISETU
            .mudtHINBAN(0).mdecUKIN = gudtSYOHN(intLine).mdecUKIN
            .mudtHINBAN(0).mintITAK = gudtSYOHN(intLine).mintITAK

            ' Under Option Strict Off, the formatted strings are converted to integers. For
            ' example, a time of 14:05:09 gives "140509", which becomes 140509, and 00:05:09 gives
            ' "000509", which becomes 509. Now is read separately for the date and for the time.
            .mobjcommDB.mintSYSDATE = Format$(Now, "yyyyMMdd")          '現在日付
            .mobjcommDB.mintSYSDATE_Time = Format$(Now, "HHmmss")        '現在時間

            ' The terminal number and program ID are stored on the record as the updater.
            .mintTNMTNO = gintIni端末
            .mstrPGMID = gstrPGMID

            FncHinban_Write_Insert = .fnc品番_新規()

        End With

    End Function
    ''' <summary>
    ''' Copies the same four fields as FncHinban_Write_Insert, but first selects which fields change
    ''' and then calls fnc品番_変更, returning its result. Every mbln有効 entry from 0 to 50 is cleared,
    ''' and only indexes 4, 5, 16 and 19 are then set to True.
    ''' </summary>
    Private Function FncHinban_Write_UpDate(ByVal intLine As Integer) As Boolean
        Dim intMAKER As Integer
        Dim strHINBAN As String
        Dim intLP As Integer

        FncHinban_Write_UpDate = True

        intMAKER = gudtSYOHN(intLine).mintMAKER
        strHINBAN = Trim(gudtSYOHN(intLine).mstrHINBAN)

        With gobjHinban

            ' Indexes 0 through 50 are cleared before sub品番_Clear_All, so entries left on from an
            ' earlier row do not stay enabled.
            For intLP = 0 To 50
                .mbln有効(intLP) = False
            Next

            .sub品番_Clear_All()

            .mintKAISYA = gintIni会社
            .mintMAKER = intMAKER
            .mstrHINBAN = strHINBAN

            ' When fnc品番_変更 runs, exactly these four indexes are True and all the other indexes
            ' from 0 to 50 are False.
            .mbln有効(4) = True
            .mbln有効(5) = True
            .mbln有効(16) = True
            .mbln有効(19) = True

            .mudtHINBAN(0).mstrHINBAN_Nm = Fncバイトカット(Trim(gudtSYOHN(intLine).mstrNM), 30)
            .mudtHINBAN(0).mintKISETU = gudtSYOHN(intLine).mintKISETU
            .mudtHINBAN(0).mdecUKIN = gudtSYOHN(intLine).mdecUKIN
            .mudtHINBAN(0).mintITAK = gudtSYOHN(intLine).mintITAK

            .mobjcommDB.mintSYSDATE = Format$(Now, "yyyyMMdd")          '現在日付
            .mobjcommDB.mintSYSDATE_Time = Format$(Now, "HHmmss")        '現在時間

            .mintTNMTNO = gintIni端末
            .mstrPGMID = gstrPGMID

            FncHinban_Write_UpDate = .fnc品番_変更()

        End With

    End Function
    ''' <summary>
    ''' Returns strDATA cut so that its Shift_JIS encoding fits in intBYTE bytes. Text that already
    ''' fits is returned unchanged. Otherwise the first intBYTE bytes are decoded, and if that text
    ''' ends in "・", one byte fewer is decoded instead. For example, "ABCDE" with intBYTE 3 gives
    ''' "ABC".
    ''' </summary>
    Private Function Fncバイトカット(ByVal strDATA As String, ByVal intBYTE As Integer) As String

        Dim strOLDText As String        '半角コード
        Dim intOLDText As Integer       '半角コード
        Dim objEncoding As System.Text.Encoding
        Dim byteData As Byte()

        Fncバイトカット = ""
        ' The encoding is fetched even for empty input. GetEncoding throws if the runtime has no
        ' Shift_JIS code page available.
        objEncoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' VB string = treats Nothing and "" as equal, so both return "".
        If strDATA = vbNullString Then Exit Function

        intOLDText = objEncoding.GetByteCount(strDATA)
        If intOLDText <= intBYTE Then
            strOLDText = strDATA
        Else
            byteData = objEncoding.GetBytes(strDATA)
            strOLDText = objEncoding.GetString(byteData, 0, intBYTE)
            If strOLDText.EndsWith("・") Then
                strOLDText = objEncoding.GetString(byteData, 0, intBYTE - 1)
            End If
        End If

        Return strOLDText

    End Function

    ''' <summary>
    ''' Chooses the screen definition XML file, deserializes it into mXml画面定義, and then builds the
    ''' item data with subXml_to_項目Data. When gintSYS_TYPE is 1, it first tries MT1280_商品CSV取込.Xml
    ''' in the CSV read folder and falls back to the application path. If the chosen file is
    ''' missing, built-in defaults are used and saved to that path.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim srReader As StreamReader
        Dim ls As Exception

        If gobjCommDB.gintSYS_TYPE = 1 Then
            mstrXml画面定義_File = gstrIniCSV_READ_PATH & "\MT1280_商品CSV取込.Xml"
            If File.Exists(mstrXml画面定義_File) = False Then
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        Else
            mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        End If

        If File.Exists(mstrXml画面定義_File) Then
            srReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)

            Try
                ' The reader is closed before subXml_to_項目Data runs, so an exception there reaches
                ' Catch with the reader already closed. Calling Close a second time on a
                ' StreamReader does nothing.
                mXml画面定義 = serializer.Deserialize(srReader)

                srReader.Close()

                subXml_to_項目Data()
            Catch ls
                ' Any exception from deserializing or building the item data shows message 90/90,
                ' but only when FncGET_MSG returns True, and then closes the form.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                srReader.Close()
                Me.Close()
            End Try

        Else
            ' subXML_NoFile fills mXml画面定義 and writes it to mstrXml画面定義_File, so subXml_to_項目Data
            ' works on the same defaults that the next run will read from disk.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If


    End Sub


    ''' <summary>
    ''' Fills every item of mXml画面定義 with a comma-separated default. Each default holds "Dummy", a
    ''' label, and then six numeric fields named by the Xml名称 header: Flag, col, Check, Num, Zero
    ''' and Byte. For example, Xml商品 has Flag 0001, col 001, Check 00001, Num 001, Zero 0001 and
    ''' Byte 0014.
    ''' </summary>
    Private Sub subXML_NoFile()
        '初期設定

        mXml画面定義.Xml名称 = "Dummy,   商品ＣＳＶ取込オリジナル,Flag,col,Check,Num,Zero,Byte,,"
        mXml画面定義.Xmlタイトル = "Dummy,   商品ＣＳＶ取込  処理,0001,014,00000,000,0000,0000,,"

        mXml画面定義.Xml種別 = "Dummy,                           ,0001,000,00000,000,0000,0000,,"
        mXml画面定義.Xmlヘダー = "Dummy,                     商品,0001,000,00000,000,0000,0000,,"

        ' Xml店舗 is the only item in these defaults whose Flag field is 0000. Every other item has
        ' 0001.
        mXml画面定義.Xml店舗 = "Dummy,                       店舗,0000,000,00001,001,0001,0005,,"

        mXml画面定義.Xml商品 = "Dummy,                       商品,0001,001,00001,001,0001,0014,,"
        mXml画面定義.Xmlサブ = "Dummy,                   サブ商品,0001,002,00000,001,0000,0014,,"
        mXml画面定義.Xml漢字 = "Dummy,                 商品名漢字,0001,003,00000,000,0000,0050,,"
        mXml画面定義.Xmlカナ = "Dummy,                 商品名カナ,0001,004,00000,000,0000,0032,,"
        mXml画面定義.Xml規格 = "Dummy,                 商品名規格,0001,005,00000,000,0000,0016,,"

        mXml画面定義.Xml部門 = "Dummy,                       部門,0001,007,00001,001,0001,0004,,"
        mXml画面定義.Xmlメーカー = "Dummy,               メーカー,0001,008,00001,001,0000,0009,,"
        mXml画面定義.Xmlクラス = "Dummy,                   クラス,0001,006,00001,001,0000,0004,,"
        mXml画面定義.Xmlレポ = "Dummy,                   レポート,0001,023,00000,001,0000,0004,,"
        mXml画面定義.Xml品番 = "Dummy,                       品番,0001,049,00001,000,0000,0015,,"
        mXml画面定義.Xmlカラー = "Dummy,                 カラー名,0001,050,00000,000,0000,0010,,"
        mXml画面定義.Xmlサイズ = "Dummy,                 ザイズ名,0001,051,00000,000,0000,0010,,"

        mXml画面定義.Xml税売上 = "Dummy,                 税(売上),0001,011,00000,001,0000,0001,,"
        mXml画面定義.Xml税仕入 = "Dummy,                 税(仕入),0001,012,00000,001,0000,0001,,"
        mXml画面定義.Xml委託 = "Dummy,                   委託区分,0001,013,00000,001,0000,0001,,"
        mXml画面定義.Xmlセット = "Dummy,                 セット物,0001,014,00000,001,0000,0001,,"
        mXml画面定義.Xml値引1 = "Dummy,                    値引１,0001,057,00000,001,0000,0001,,"
        mXml画面定義.Xml値引2 = "Dummy,                    値引２,0001,058,00000,001,0000,0001,,"
        mXml画面定義.Xmlポイント = "Dummy,           ポイント倍数,0001,059,00000,001,0000,0002,,"
        mXml画面定義.Xmlミックス = "Dummy,           ミックマッチ,0001,015,00000,001,0000,0003,,"
        mXml画面定義.Xml棚番 = "Dummy,                     棚番号,0001,016,00000,001,0000,0008,,"
        mXml画面定義.Xml担当者 = "Dummy,                   担当者,0001,022,00001,001,0000,0005,,"
        mXml画面定義.Xml酒級 = "Dummy,                       酒級,0001,017,00001,001,0000,0002,,"
        mXml画面定義.Xml度数 = "Dummy,                       度数,0001,018,00001,001,0000,0002,,"
        mXml画面定義.Xml容量 = "Dummy,                       容量,0001,019,00000,001,0000,0008,,"
        mXml画面定義.Xml入り数 = "Dummy,                   入り数,0001,020,00000,001,0000,0011,,"
        mXml画面定義.Xml単位 = "Dummy,                       単位,0001,021,00000,001,0000,0002,,"
        mXml画面定義.Xml定価 = "Dummy,                       定価,0001,009,00000,001,0000,0011,,"
        mXml画面定義.Xml移動平均 = "Dummy,           移動平均原価,0001,010,00000,001,0000,0011,,"

        mXml画面定義.Xml仕入先 = "Dummy,                   仕入先,0001,024,00000,001,0000,0006,,"
        mXml画面定義.Xml売価込 = "Dummy,               売価(税込),0001,027,00000,001,0000,0011,,"
        mXml画面定義.Xml売価 = "Dummy,                 売価(税抜),0001,028,00000,001,0000,0011,,"
        mXml画面定義.Xml原価込 = "Dummy,               原価(税込),0001,029,00000,001,0000,0011,,"
        mXml画面定義.Xml原価 = "Dummy,                 原価(税抜),0001,030,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価込 = "Dummy,         特売売価(税込),0001,031,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価 = "Dummy,           特売売価(税抜),0001,032,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価込 = "Dummy,         特売原価(税込),0001,033,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価 = "Dummy,           特売原価(税抜),0001,034,00000,001,0000,0011,,"

        mXml画面定義.Xml仕入先1 = "Dummy,                 仕入先1,0001,035,00000,001,0000,0006,,"
        mXml画面定義.Xml売価1込 = "Dummy,             売価1(税込),0001,038,00000,001,0000,0011,,"
        mXml画面定義.Xml売価1 = "Dummy,               売価1(税抜),0001,039,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1込 = "Dummy,             原価1(税込),0001,040,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1 = "Dummy,               原価1(税抜),0001,041,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先2 = "Dummy,                 仕入先1,0001,042,00000,001,0000,0006,,"
        mXml画面定義.Xml売価2込 = "Dummy,             売価1(税込),0001,045,00000,001,0000,0011,,"
        mXml画面定義.Xml売価2 = "Dummy,               売価1(税抜),0001,046,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2込 = "Dummy,             原価1(税込),0001,047,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2 = "Dummy,               原価1(税抜),0001,048,00000,001,0000,0011,,"

        mXml画面定義.Xml顧客単価1 = "Dummy,             顧客単価1,0001,066,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価2 = "Dummy,             顧客単価2,0001,067,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価3 = "Dummy,  　         顧客単価3,0001,068,00000,001,0000,0011,,"

        mXml画面定義.Xml最終売上 = "Dummy,               最終売上,0001,071,00000,001,0000,0008,,"
        mXml画面定義.Xml最初仕入 = "Dummy,               最初仕入,0001,072,00000,001,0000,0008,,"
        mXml画面定義.Xml最終仕入 = "Dummy,               最終仕入,0001,073,00000,001,0000,0008,,"

        mXml画面定義.Xmlカラー番 = "Dummy,               カラー番,0001,052,00001,001,0000,0004,,"
        mXml画面定義.Xmlサイズ番 = "Dummy,               サイズ番,0001,053,00001,001,0000,0004,,"
        mXml画面定義.Xml季節 = "Dummy,                       季節,0001,054,00001,001,0000,0002,,"
        mXml画面定義.Xml原価金額 = "Dummy,               原価金額,0001,055,00000,001,0000,0009,,"
        mXml画面定義.Xmlプレス = "Dummy,                   プレス,0001,056,00000,001,0000,0009,,"

        mXml画面定義.Xml企画1 = "Dummy,                     企画1,0001,060,00001,001,0000,0003,,"
        mXml画面定義.Xml企画2 = "Dummy,                     企画2,0001,061,00001,001,0000,0003,,"
        mXml画面定義.Xml企画3 = "Dummy,                     企画3,0001,062,00001,001,0000,0003,,"
        mXml画面定義.Xml企画4 = "Dummy,                     企画4,0001,063,00001,001,0000,0003,,"
        mXml画面定義.Xml企画5 = "Dummy,                     企画5,0001,064,00001,001,0000,0003,,"
        mXml画面定義.Xml企画6 = "Dummy,                     企画6,0001,065,00001,001,0000,0003,,"

        mXml画面定義.Xml品番1 = "Dummy,                     品番1,0001,069,00001,001,0000,0003,,"
        mXml画面定義.Xml品番2 = "Dummy,                     品番2,0001,070,00001,001,0000,0003,,"

        ' These three stock items are the only data items in these defaults whose col field is
        ' 000. The non-data entries Xml種別 and Xmlヘダー also use col 000.
        mXml画面定義.Xml在庫数量 = "Dummy,               在庫数量,0001,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫下代 = "Dummy,               在庫下代,0001,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫上代 = "Dummy,               在庫上代,0001,000,00000,001,0000,0011,,"

        mXml画面定義.Xml自由1 = "Dummy,                     自由1,0001,074,00000,000,0000,0010,,"
        mXml画面定義.Xml緊急登録 = "Dummy,               緊急登録,0001,075,00000,001,0000,0001,,"

        mXml画面定義.Xml発注点 = "Dummy,                   発注点,0001,104,00000,001,0000,0006,,"
        mXml画面定義.Xml適正在庫 = "Dummy,               適正在庫,0001,105,00000,001,0000,0008,,"

        ' Lists the error list's column titles after "Dummy", followed by a legend of the error
        ' codes: (No)=NULL, (N)=Numeric, (Z)=Zero, (B)=Byte and (C)=MFCheck.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ライン,店舗,部門,商品,商品名称,エラー内容 (No)=NULL(N)=Numeric(Z)=Zero(B)=Byte(C)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,,"


        mXml画面定義.Xmlプリンター = ""

        ' The writer opens with append False and overwrites the file in Shift_JIS. When
        ' gintSYS_TYPE is 1 and neither file exists, this path is the application-path fallback,
        ' not the CSV folder.
        Dim objWriter As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        serializer.Serialize(objWriter, mXml画面定義)
        objWriter.Close()

    End Sub


End Class
