Option Strict Off
Option Explicit On

Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form

#Region "画面定義"
    '画面定義の1項目("Dummy,名称,Flag,col,Check,Num,Zero,Byte,,")を分解する。Nothingは対象外(Flag 0)
    Private Shared Function Fnc項目Data(ByVal strXml As String) As udt項目Data
        ' Padding with eight commas guarantees fields 1 to 7 exist even for a short or Nothing
        ' string, so missing fields read as empty. Field 0 is never read. For example,
        ' "x,店舗,1,3,0,1,0,4" gives flag 1, column 3, numeric 1, byte 4.
        Dim strItem() As String = Split(strXml & ",,,,,,,,", ",")

        Fnc項目Data.strName = strItem(1)
        ' Val reads only the leading number, so an empty or non-numeric field becomes 0, and a
        ' flag of 0 leaves the item out of the import.
        Fnc項目Data.intFlag = CInt(Val(strItem(2)))
        Fnc項目Data.intColumn = CInt(Val(strItem(3)))
        Fnc項目Data.intCheck = CInt(Val(strItem(4)))
        Fnc項目Data.intNumeric = CInt(Val(strItem(5)))
        Fnc項目Data.intZero = CInt(Val(strItem(6)))
        Fnc項目Data.intByte = CInt(Val(strItem(7)))
    End Function

    ''' <summary>
    ''' Puts mXml画面定義 into effect: gudt項目Data(0) from the title (its column is the staff master
    ''' opened by Shift+F1), the kind and header lines, items 2 to 77, gintMax_Column, the report
    ''' header, and gobjSyohn.mbln有効 so that an update writes only the columns the CSV carries
    ''' (both halves of a price pair one of whose columns it carries).
    ''' </summary>
    Friend Sub subXml_to_項目Data()
        Dim strXml() As String
        Dim intI As Integer

        gudt項目Data(0) = Fnc項目Data(mXml画面定義.Xmlタイトル)
        gstrMT1280Title = gudt項目Data(0).strName
        gint1LineFlag = Fnc項目Data(mXml画面定義.Xml種別).intFlag
        gstr種別 = Fnc項目Data(mXml画面定義.Xml種別).strName.Trim
        gint2LineFlag = Fnc項目Data(mXml画面定義.Xmlヘダー).intFlag

        With mXml画面定義
            strXml = {.Xml店舗, .Xml商品, .Xmlサブ, .Xml漢字, .Xmlカナ, .Xml規格, .Xml部門, .Xmlメーカー, .Xmlクラス, .Xmlレポ,
                      .Xml品番, .Xmlカラー, .Xmlサイズ, .Xml税売上, .Xml税仕入, .Xml委託, .Xmlセット, .Xml値引1, .Xml値引2,
                      .Xmlポイント, .Xmlミックス, .Xml棚番, .Xml担当者, .Xml酒級, .Xml度数, .Xml容量, .Xml入り数, .Xml単位,
                      .Xml定価, .Xml移動平均, .Xml仕入先, .Xml売価込, .Xml売価, .Xml原価込, .Xml原価, .Xml特売価込, .Xml特売価,
                      .Xml特原価込, .Xml特原価, .Xml仕入先1, .Xml売価1込, .Xml売価1, .Xml原価1込, .Xml原価1, .Xml仕入先2,
                      .Xml売価2込, .Xml売価2, .Xml原価2込, .Xml原価2, .Xml顧客単価1, .Xml顧客単価2, .Xml顧客単価3, .Xml最終売上,
                      .Xml最初仕入, .Xml最終仕入, .Xmlカラー番, .Xmlサイズ番, .Xml季節, .Xml原価金額, .Xmlプレス, .Xml企画1,
                      .Xml企画2, .Xml企画3, .Xml企画4, .Xml企画5, .Xml企画6, .Xml品番1, .Xml品番2, .Xml在庫数量, .Xml在庫下代,
                      .Xml在庫上代, .Xml自由1, .Xml緊急登録, .Xml削除日, .Xml発注点, .Xml適正在庫}
        End With

        ' gintMax_Column becomes the highest column of any active item, which is the minimum field
        ' count FncCSV_File_Check demands per row. For example, active items at columns 1, 3 and 7
        ' give 7.
        gintMax_Column = 0
        For intI = 2 To 77
            ' strXml is zero-based, so entry intI - 2 feeds item intI; 店舗 is item 2 and 部門 item 8,
            ' the two items whose flags shape the error CSV.
            gudt項目Data(intI) = Fnc項目Data(strXml(intI - 2))
            gobjSyohn.mbln有効(intI) = (gudt項目Data(intI).intFlag = 1)
            If gudt項目Data(intI).intFlag = 1 And gudt項目Data(intI).intColumn > gintMax_Column Then
                gintMax_Column = gudt項目Data(intI).intColumn
            End If
        Next
        '売価・原価の対は片方が対象なら両方を書く(残りはSubudtSyohn_To_gobjSyohnが計算する)
        For Each intI In {33, 35, 37, 39, 42, 44, 47, 49}
            ' Each pair ends with equal flags. For example, item 33 off and item 34 on gives both
            ' on.
            gobjSyohn.mbln有効(intI) = gobjSyohn.mbln有効(intI) Or gobjSyohn.mbln有効(intI + 1)
            gobjSyohn.mbln有効(intI + 1) = gobjSyohn.mbln有効(intI)
        Next

        ' The report header uses the same padding, and only fields 1 to 7 reach
        ' gudt帳票ヘッダー項目Data(0).
        strXml = Split(mXml画面定義.Xml帳票ヘッダーA & ",,,,,,,,", ",")
        With gudt帳票ヘッダー項目Data(0)
            .mstrHeaderNm1 = strXml(1)
            .mstrHeaderNm2 = strXml(2)
            .mstrHeaderNm3 = strXml(3)
            .mstrHeaderNm4 = strXml(4)
            .mstrHeaderNm5 = strXml(5)
            .mstrHeaderNm6 = strXml(6)
            .mstrHeaderNm7 = strXml(7)
        End With
    End Sub
#End Region

#Region "マスタチェック"
    '担当者(キー:コード)とその他名称(キー:メイン、サブ)の表
    Private Sub SubDataTable_set()
        gdtbTanto = gobjCommDB.pfcSelect(mcnnMate, "SELECT CD, NAME FROM TANTO WHERE KAISYA = :KAISYA", gintIni会社)
        ' A DataTable primary key lets rows be found by key with Rows.Find; assigning it fails if
        ' the selected rows repeat a key.
        gdtbTanto.PrimaryKey = {gdtbTanto.Columns("CD")}
        gdtbSname = gobjCommDB.pfcSelect(mcnnMate, "SELECT MAIN, SUB, VALUE1 FROM SNAME WHERE KAISYA = :KAISYA", gintIni会社)
        ' SNAME rows are keyed by MAIN and SUB together, so one MAIN can hold several SUB entries.
        gdtbSname.PrimaryKey = {gdtbSname.Columns("MAIN"), gdtbSname.Columns("SUB")}
    End Sub

    '会社のマスタにコードがあるか。0は未入力として正常
    Private Function FncCD_Check(ByVal objMaster As clsCommDB.mclsMaster, ByVal lngCD As Long) As Boolean
        If lngCD = 0 Then Return True
        ' The master object is shared, so each call overwrites its company and code and the result
        ' reflects only the last code checked.
        objMaster.mintKAISYA = gintIni会社
        objMaster.mlngCD = lngCD
        Return objMaster.fncCD_Check()
    End Function

    Private Function FncTenpo_Check(ByVal intCD As Integer) As Boolean
        ' The Integer code widens to Long for the shared check.
        Return FncCD_Check(gobjTenpo, intCD)
    End Function

    Private Function FncBumon_Check(ByVal intCD As Integer) As Boolean
        Return FncCD_Check(gobjBumon, intCD)
    End Function

    Private Function FncMaker_Check(ByVal intCD As Integer) As Boolean
        Return FncCD_Check(gobjMaker, intCD)
    End Function

    Private Function FncClass_Check(ByVal intCD As Integer) As Boolean
        Return FncCD_Check(gobjClass, intCD)
    End Function

    Private Function FncSiire_Check(ByVal intCD As Integer) As Boolean
        Return FncCD_Check(gobjSiire, intCD)
    End Function

    '品番マスタ(会社、メーカー、品番)にあるか。空白は未入力として正常
    Private Function FncHinban_Check(ByVal intMaker As Integer, ByVal strHinban As String) As Boolean
        If Trim(strHinban) = "" Then Return True
        gobjHinban.mintKAISYA = gintIni会社
        gobjHinban.mintMAKER = intMaker
        ' The part number is trimmed before lookup, so " A1 " is checked as "A1".
        gobjHinban.mstrHINBAN = Trim(strHinban)
        Return gobjHinban.Fnc品番_Check()
    End Function
#End Region

End Class
