'========================================================================================
'   商品ファイルクラス : 商品マスタ(変更履歴、送信商品ファイル)、発注商品ファイル、
'                        最終仕入ファイル、品番マスタ
'========================================================================================
Imports System.Data.OracleClient

Namespace clsSYOHN
    ''' <summary>
    ''' Reads and writes one product row held in mudtSYOHN(0), and also writes the change history
    ''' and the send file. Every write goes through mtrnOracle, so the caller commits or rolls back.
    ''' </summary>
    Public Class mclsSYOHN
        Inherits clsCommDB.mclsMaster

        '商品マスタの1件(項目名の接頭語を除いた名前が列名)
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mlngSCD As Long
            Public mstrNM As String
            Public mstrKANA As String
            Public mstrKIKAKU As String
            Public mintBUMON As Integer
            Public mintMAKER As Integer
            Public mintCLASS As Integer
            Public mintREPOT As Integer
            Public mstrHINBAN As String
            Public mstrCOLOR As String
            Public mstrSSIZE As String
            Public mintURITAX As Integer
            Public mintSIRTAX As Integer
            Public mintITAK As Integer
            Public mintSETKUB As Integer
            Public mintNKUBN1 As Integer
            Public mintNKUBN2 As Integer
            Public mintPBAISU As Integer
            Public mintMIX As Integer
            Public mintTANABAN As Integer
            Public mlngTANTO As Long
            Public mintSYUKYU As Integer
            Public mdecDOSUU As Decimal
            Public mdecYOURYOU As Decimal
            Public mdecIRISUU As Decimal
            Public mintTANI As Integer
            Public mdecTEIKA As Decimal
            Public mdecIDKIN As Decimal
            Public mintSIIRE As Integer
            Public mdecUKINS As Decimal
            Public mdecUKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecDKIN As Decimal
            Public mdecTUKINS As Decimal
            Public mdecTUKIN As Decimal
            Public mdecTDKINS As Decimal
            Public mdecTDKIN As Decimal
            Public mintSIIRE1 As Integer
            Public mdecUKINS1 As Decimal
            Public mdecUKIN1 As Decimal
            Public mdecDKINS1 As Decimal
            Public mdecDKIN1 As Decimal
            Public mintSIIRE2 As Integer
            Public mdecUKINS2 As Decimal
            Public mdecUKIN2 As Decimal
            Public mdecDKINS2 As Decimal
            Public mdecDKIN2 As Decimal
            Public mdecKUKIN1 As Decimal
            Public mdecKUKIN2 As Decimal
            Public mdecKUKIN3 As Decimal
            Public mintUDATE As Integer
            Public mintSETDATE As Integer
            Public mintHENDATE As Integer
            Public mintDELDATE As Integer
            Public mintKOSDATE As Integer
            Public mintKOSTIME As Integer
            Public mintTNMTNO As Integer
            Public mstrPGMID As String
            Public mintSSDATE As Integer
            Public mintESDATE As Integer
            Public mintCOLONO As Integer
            Public mintSIZENO As Integer
            Public mintKISETU As Integer
            Public mintGENKA As Integer
            Public mintPRES As Integer
            Public mintKIKAKCD1 As Integer
            Public mintKIKAKCD2 As Integer
            Public mintKIKAKCD3 As Integer
            Public mintKIKAKCD4 As Integer
            Public mintKIKAKCD5 As Integer
            Public mintKIKAKCD6 As Integer
            Public mintHINKUBN1 As Integer
            Public mintHINKUBN2 As Integer
            Public mdecZKOSU As Decimal
            Public mdecZDKEI As Decimal
            Public mdecZUKEI As Decimal
            Public mstrOPEN1 As String
            Public mintKINKYU As Integer
        End Structure

        '取込項目番号(2～75)の列名
        Private Shared ReadOnly mstr項目列() As String = Split(",,TENPO,CD,SCD,NM,KANA,KIKAKU,BUMON,MAKER,CLASS,REPOT,HINBAN,COLOR,SSIZE," &
            "URITAX,SIRTAX,ITAK,SETKUB,NKUBN1,NKUBN2,PBAISU,MIX,TANABAN,TANTO,SYUKYU,DOSUU,YOURYOU,IRISUU,TANI,TEIKA,IDKIN," &
            "SIIRE,UKINS,UKIN,DKINS,DKIN,TUKINS,TUKIN,TDKINS,TDKIN,SIIRE1,UKINS1,UKIN1,DKINS1,DKIN1,SIIRE2,UKINS2,UKIN2,DKINS2,DKIN2," &
            "KUKIN1,KUKIN2,KUKIN3,UDATE,SSDATE,ESDATE,COLONO,SIZENO,KISETU,GENKA,PRES,KIKAKCD1,KIKAKCD2,KIKAKCD3,KIKAKCD4,KIKAKCD5," &
            "KIKAKCD6,HINKUBN1,HINKUBN2,ZKOSU,ZDKEI,ZUKEI,OPEN1,KINKYU,DELDATE", ",")

        Public mudtSYOHN(0) As Data
        ''' <summary>
        ''' Indexes 0 to 80 exist, but fnc商品_変更 reads only 4 to 75.
        ''' </summary>
        Public mbln有効(80) As Boolean          '変更する取込項目
        Public mintTenpo As Integer
        ''' <summary>
        ''' Transaction supplied by the caller; when it is Nothing or already finished, each
        ''' statement runs on its own.
        ''' </summary>
        Public mtrnOracle As OracleTransaction

        '商品変更履歴 1:新規 2:変更 4:変更(廃止日あり) 0:なし
        Public mintSyohnPR_Mode As Integer
        ''' <summary>
        ''' Terminal number, staff code and program ID are written only to the history row and are
        ''' not taken from the product.
        ''' </summary>
        Public mintSyohnPR_TNMTNO As Integer
        Public mlngSyohnPR_TANTO As Long
        Public mstrSyohnPR_PGMID As String

        ''' <summary>
        ''' Key shared by the read, update and send SQL.
        ''' </summary>
        Private Const mstrKEY As String = " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"

        '商品存在チェック(mintKaisya,mintTenpo,mlngCd)
        Public Function fncSyohn_Check() As Boolean
            ' Uses the base class fields mintKAISYA and mlngCD and this class's mintTenpo, not the
            ' values in the structure.
            Return mobjcommDB.pfcSelect(mcnnMate, "SELECT CD FROM SYOHN" & mstrKEY, mintKaisya, mintTenpo, mlngCd).Rows.Count > 0
        End Function

        Public Sub sub商品_Clear_All()
            ' Resets every field to its default, with numbers at 0 and strings at Nothing.
            mudtSYOHN(0) = New Data
        End Sub

        '商品取得(mudtSYOHN(0)の会社、店舗、コードで)
        Public Function fnc商品_get() As Boolean
            ' The key comes from the company, store and code in element 0, and the row replaces it
            ' in place.
            Return clsCommDB.mclsCommDB.pfcTable_To_Data(mobjcommDB.pfcSelect(mcnnMate, "SELECT * FROM SYOHN" & mstrKEY,
                mudtSYOHN(0).mintKAISYA, mudtSYOHN(0).mintTENPO, mudtSYOHN(0).mlngCD), mudtSYOHN(0))
        End Function

        '列名と値(更新日時をセットして)
        Private Function fnc列値() As Dictionary(Of String, Object)
            Dim dicValue As New Dictionary(Of String, Object)
            ' Refreshes the server date and time and stamps them on the row before the fields are
            ' collected, so the dictionary carries the new KOSDATE and KOSTIME.
            mobjcommDB.pfcGetSysdate()
            mudtSYOHN(0).mintKOSDATE = mobjcommDB.mintSYSDATE
            mudtSYOHN(0).mintKOSTIME = mobjcommDB.mintSYSDATE_Time
            For Each objField As Reflection.FieldInfo In GetType(Data).GetFields()
                ' Each structure field becomes a column key by dropping its four-character prefix,
                ' for example mdecUKIN becomes UKIN.
                dicValue(objField.Name.Substring(4)) = objField.GetValue(mudtSYOHN(0))
            Next
            Return dicValue
        End Function

        Public Function fnc商品_新規() As Boolean
            Dim dicValue As Dictionary(Of String, Object) = fnc列値()
            ' Every field becomes a column, and Replace turns "KAISYA, TENPO" into the
            ' placeholders ":KAISYA, :TENPO". The single dictionary argument makes fncCommand bind
            ' by name.
            Dim strColumn As String = Join(dicValue.Keys.ToArray(), ", ")
            ' AndAlso writes the history only after the product insert changed a row.
            Return mobjcommDB.pfcExecute(mcnnMate, mtrnOracle, "INSERT INTO SYOHN (" & strColumn & ") VALUES (:" & Replace(strColumn, ", ", ", :") & ")", dicValue) > 0 _
                AndAlso fnc商品変更履歴()
        End Function

        '変更：mbln有効の項目と更新日時だけを書く
        Public Function fnc商品_変更() As Boolean
            Dim dicValue As Dictionary(Of String, Object) = fnc列値()
            ' These four columns are always updated, whatever mbln有効 holds.
            Dim strSet As String = "KOSDATE = :KOSDATE, KOSTIME = :KOSTIME, TNMTNO = :TNMTNO, PGMID = :PGMID"
            ' Starts at 4, so TENPO (2) and CD (3), which form the key, are never in the SET list.
            ' For example mbln有効(5) adds "NM = :NM".
            For intI As Integer = 4 To mstr項目列.Length - 1
                If mbln有効(intI) Then strSet = strSet & ", " & mstr項目列(intI) & " = :" & mstr項目列(intI)
            Next
            ' The dictionary holds every column, so any name chosen above finds its value. No
            ' matching row gives 0 rows and False.
            Return mobjcommDB.pfcExecute(mcnnMate, mtrnOracle, "UPDATE SYOHN SET " & strSet & mstrKEY, dicValue) > 0 _
                AndAlso fnc商品変更履歴()
        End Function

        Private Function fnc商品変更履歴() As Boolean
            ' Mode 0 writes no history and counts as success.
            If mintSyohnPR_Mode = 0 Then Return True
            With mudtSYOHN(0)
                ' Values bind by position in the order the names appear in the SQL. Date and time
                ' are the ones just stamped by fnc列値.
                Return mobjcommDB.pfcExecute(mcnnMate, mtrnOracle,
                    "INSERT INTO SYOHNPR (KAISYA, TENPO, CD, PRMODE, PRDATE, PRTIME, TNMTNO, TANTO, PGMID, UKIN, UKINS, DKIN, DKINS, DELDATE) " &
                    "VALUES (:KAISYA, :TENPO, :CD, :PRMODE, :PRDATE, :PRTIME, :TNMTNO, :TANTO, :PGMID, :UKIN, :UKINS, :DKIN, :DKINS, :DELDATE)",
                    .mintKAISYA, .mintTENPO, .mlngCD, mintSyohnPR_Mode, .mintKOSDATE, .mintKOSTIME, mintSyohnPR_TNMTNO,
                    mlngSyohnPR_TANTO, mstrSyohnPR_PGMID, .mdecUKIN, .mdecUKINS, .mdecDKIN, .mdecDKINS, .mintDELDATE) > 0
            End With
        End Function

        '送信商品ファイル：登録されている商品を、区分と廃止日を付けてレジ側へ(mtrnOracle内)
        Public Function Fnc送信商品ファイル処理(ByVal int区分 As Integer) As Boolean
            With mudtSYOHN(0)
                ' INSERT ... SELECT copies the stored product row, so False also means the product
                ' was not found. SDATE and STIME come from the last pfcGetSysdate call, and the
                ' bound values follow the order of the names from KUBUN through CD.
                Return mobjcommDB.pfcExecute(mcnnMate, mtrnOracle,
                    "INSERT INTO SSYOHN (KAISYA, TENPO, CD, KUBUN, DELDATE, NM, BUMON, UKIN, UKINS, SDATE, STIME, TNMTNO, PGMID) " &
                    "SELECT KAISYA, TENPO, CD, :KUBUN, DELDATE, NM, BUMON, UKIN, UKINS, :SDATE, :STIME, :TNMTNO, :PGMID FROM SYOHN" & mstrKEY,
                    int区分, mobjcommDB.mintSYSDATE, mobjcommDB.mintSYSDATE_Time, .mintTNMTNO, .mstrPGMID, .mintKAISYA, .mintTENPO, .mlngCD) > 0
            End With
        End Function
    End Class
End Namespace

Namespace clsSYOHNH
    '発注商品ファイル
    Public Class mclsSYOHNH
        Inherits clsCommDB.mclsMaster

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mintHATEN As Integer         '発注点
            Public mdblTZAIKO As Double         '適正在庫
            Public mintTNMTNO As Integer
            Public mstrPGMID As String
        End Structure

        Public mudtSYOHN_H(0) As Data
        Public mbln有効(9) As Boolean           '5:発注点 7:適正在庫
        Public mtrnOracle As OracleTransaction

        Private Const mstrKEY As String = " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"

        Public Sub sub発注商品_Clear_All()
            mudtSYOHN_H(0) = New Data
        End Sub

        Public Function fnc発注商品_get() As Boolean
            Return clsCommDB.mclsCommDB.pfcTable_To_Data(mobjcommDB.pfcSelect(mcnnMate, "SELECT * FROM SYOHNH" & mstrKEY,
                mudtSYOHN_H(0).mintKAISYA, mudtSYOHN_H(0).mintTENPO, mudtSYOHN_H(0).mlngCD), mudtSYOHN_H(0))
        End Function

        ''' <summary>
        ''' Each builder only returns SQL text, which the caller then passes to
        ''' FncSQL_write_Exec_No.
        ''' </summary>
        Public Sub Sub発注商品_新規_SQL(ByRef strSQL As String)
            strSQL = "INSERT INTO SYOHNH (KAISYA, TENPO, CD, HATEN, TZAIKO, TNMTNO, PGMID, KOSDATE, KOSTIME) " &
                     "VALUES (:KAISYA, :TENPO, :CD, :HATEN, :TZAIKO, :TNMTNO, :PGMID, :KOSDATE, :KOSTIME)"
        End Sub

        Public Sub Sub発注商品_変更_SQL(ByRef strSQL As String)
            ' Only the changed columns are added: 5 for the order point and 7 for the proper
            ' stock.
            strSQL = "UPDATE SYOHNH SET TNMTNO = :TNMTNO, PGMID = :PGMID, KOSDATE = :KOSDATE, KOSTIME = :KOSTIME"
            If mbln有効(5) Then strSQL = strSQL & ", HATEN = :HATEN"
            If mbln有効(7) Then strSQL = strSQL & ", TZAIKO = :TZAIKO"
            strSQL = strSQL & mstrKEY
        End Sub

        Public Sub Sub発注商品_削除_SQL(ByRef strSQL As String)
            strSQL = "DELETE FROM SYOHNH" & mstrKEY
        End Sub

        'SQL実行(mtrnOracle内、コミットしない)。空のSQLは何もしない
        Public Function FncSQL_write_Exec_No(ByVal strSQL As String) As Boolean
            If strSQL = "" Then Return True
            With mudtSYOHN_H(0)
                ' Binds by name from one dictionary, so any of the three SQL texts finds its
                ' values. Zero rows still counts as success and only -1 fails. KOSDATE uses the
                ' last fetched server date, which this class does not refresh.
                Return mobjcommDB.pfcExecute(mcnnMate, mtrnOracle, strSQL, New Dictionary(Of String, Object) From {
                    {"KAISYA", .mintKAISYA}, {"TENPO", .mintTENPO}, {"CD", .mlngCD}, {"HATEN", .mintHATEN}, {"TZAIKO", .mdblTZAIKO},
                    {"TNMTNO", .mintTNMTNO}, {"PGMID", .mstrPGMID}, {"KOSDATE", mobjcommDB.mintSYSDATE}, {"KOSTIME", mobjcommDB.mintSYSDATE_Time}}) >= 0
            End With
        End Function
    End Class
End Namespace

Namespace clsLASTSIIRE
    '最終仕入ファイル
    Public Class mclsLASTSIIRE
        Inherits clsCommDB.mclsMaster
        Public mtrnOracle As OracleTransaction
        Public mintTENPO As Integer
        Public mlngJAN As Long
        Public mintLDATE As Integer
        Public mintSIIRE As Integer
        Public mdecDKIN As Decimal
        Public mdecDKINS As Decimal
        Public mdecUKIN As Decimal
        Public mdecUKINS As Decimal
        Public mintTNMTNO As Integer
        Public mstrPGMID As String

        '変更、無ければ新規(mtrnOracle内)
        Public Function Fnc最終仕入書込み() As Boolean
            ' The values are in the order the names appear in both the UPDATE and the INSERT, so
            ' one array fits both.
            Dim objValue() As Object = {mintLDATE, mintSIIRE, mdecDKIN, mdecDKINS, mdecUKIN, mdecUKINS, mintTNMTNO, mstrPGMID, mintKAISYA, mintTENPO, mlngJAN}
            Dim intRow As Integer = mobjcommDB.pfcExecute(mcnnMate, mtrnOracle,
                "UPDATE LSIIRE SET LDATE = :LDATE, SIIRE = :SIIRE, DKIN = :DKIN, DKINS = :DKINS, UKIN = :UKIN, UKINS = :UKINS, " &
                "TNMTNO = :TNMTNO, PGMID = :PGMID WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND JAN = :JAN", objValue)
            ' Inserts only when the update matched no row. A failed update returns -1 and skips
            ' the insert.
            If intRow = 0 Then
                intRow = mobjcommDB.pfcExecute(mcnnMate, mtrnOracle,
                    "INSERT INTO LSIIRE (LDATE, SIIRE, DKIN, DKINS, UKIN, UKINS, TNMTNO, PGMID, KAISYA, TENPO, JAN) " &
                    "VALUES (:LDATE, :SIIRE, :DKIN, :DKINS, :UKIN, :UKINS, :TNMTNO, :PGMID, :KAISYA, :TENPO, :JAN)", objValue)
            End If
            Return intRow > 0
        End Function
    End Class
End Namespace

Namespace clsHINBAN
    '品番マスタ(会社、メーカー、品番)
    Public Class mclsHINBAN
        Inherits clsCommDB.mclsMaster

        Public Structure Data
            Public mstrHINBAN_Nm As String
            Public mintKISETU As Integer
            Public mdecUKIN As Decimal
            Public mintITAK As Integer
        End Structure

        Public mudtHINBAN(0) As Data
        Public mbln有効(50) As Boolean          '4:名称 5:季節 16:売価 19:委託
        Public mintMAKER As Integer
        Public mstrHINBAN As String
        Public mintTNMTNO As Integer
        Public mstrPGMID As String

        Private Const mstrKEY As String = " WHERE KAISYA = :KAISYA AND MAKER = :MAKER AND HINBAN = :HINBAN"

        Public Function Fnc品番_Check() As Boolean
            ' Binds KAISYA, MAKER and HINBAN by position from the class fields.
            Return mobjcommDB.pfcSelect(mcnnMate, "SELECT HINBAN FROM HINBAN" & mstrKEY, mintKAISYA, mintMAKER, mstrHINBAN).Rows.Count > 0
        End Function

        Public Sub sub品番_Clear_All()
            mudtHINBAN(0) = New Data
        End Sub

        Private Function fnc列値() As Dictionary(Of String, Object)
            ' The key comes from the class fields and the item data from element 0. KOSDATE and
            ' KOSTIME take the last fetched server values, which this class does not refresh.
            With mudtHINBAN(0)
                Return New Dictionary(Of String, Object) From {
                    {"KAISYA", mintKAISYA}, {"MAKER", mintMAKER}, {"HINBAN", mstrHINBAN}, {"HINBAN_NM", .mstrHINBAN_Nm}, {"KISETU", .mintKISETU},
                    {"UKIN", .mdecUKIN}, {"ITAK", .mintITAK}, {"TNMTNO", mintTNMTNO}, {"PGMID", mstrPGMID},
                    {"KOSDATE", mobjcommDB.mintSYSDATE}, {"KOSTIME", mobjcommDB.mintSYSDATE_Time}}
            End With
        End Function

        Public Function fnc品番_新規() As Boolean
            ' Passes no transaction, so the statement runs on its own outside mtrnOracle-style
            ' batching.
            Return mobjcommDB.pfcExecute(mcnnMate, Nothing,
                "INSERT INTO HINBAN (KAISYA, MAKER, HINBAN, HINBAN_NM, KISETU, UKIN, ITAK, TNMTNO, PGMID, KOSDATE, KOSTIME) " &
                "VALUES (:KAISYA, :MAKER, :HINBAN, :HINBAN_NM, :KISETU, :UKIN, :ITAK, :TNMTNO, :PGMID, :KOSDATE, :KOSTIME)", fnc列値()) > 0
        End Function

        '変更：mbln有効の項目と更新日時だけを書く
        Public Function fnc品番_変更() As Boolean
            ' Item numbers 4, 5, 16 and 19 select the name, season, price and consignment columns.
            ' No matching row gives False.
            Dim strSet As String = "TNMTNO = :TNMTNO, PGMID = :PGMID, KOSDATE = :KOSDATE, KOSTIME = :KOSTIME"
            If mbln有効(4) Then strSet = strSet & ", HINBAN_NM = :HINBAN_NM"
            If mbln有効(5) Then strSet = strSet & ", KISETU = :KISETU"
            If mbln有効(16) Then strSet = strSet & ", UKIN = :UKIN"
            If mbln有効(19) Then strSet = strSet & ", ITAK = :ITAK"
            Return mobjcommDB.pfcExecute(mcnnMate, Nothing, "UPDATE HINBAN SET " & strSet & mstrKEY, fnc列値()) > 0
        End Function
    End Class
End Namespace
