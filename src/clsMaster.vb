'========================================================================================
'   マスタクラス : 担当者、店舗、部門、消費税、メーカー、クラス、仕入先、その他名称
'                  と、消費税計算、ＪＡＮチェック
'========================================================================================
Imports System.Data.OracleClient

Namespace clsCommDB
    '会社とコードで引くマスタの共通部分
    Public Class mclsMaster
        ''' <summary>
        ''' The caller must set the connection and the common DB object before any lookup.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mlngCD As Long
        ''' <summary>
        ''' Set by each subclass constructor and pasted into the SQL text by fncCD_Get.
        ''' </summary>
        Protected mstrTable As String

        Protected Function fncCD_Get() As DataTable
            ' Binds KAISYA and CD by position from mintKAISYA and mlngCD, so both must be set
            ' before calling.
            Return mobjcommDB.pfcSelect(mcnnMate, "SELECT * FROM " & mstrTable & " WHERE KAISYA = :KAISYA AND CD = :CD", mintKAISYA, mlngCD)
        End Function

        '存在チェック
        Public Function fncCD_Check() As Boolean
            Return fncCD_Get().Rows.Count > 0
        End Function
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsCommDB.mclsMaster
        Public mstrTANTO_Name As String
        Public mintPassWord As Integer
        Public mintLevel As Integer

        Public Sub New()
            mstrTable = "TANTO"
        End Sub

        '存在チェック(名称、パスワード、レベルをセット)
        Public Function fncTANTO_Check() As Boolean
            ' Name, password and level are set only when a row is found; otherwise they keep their
            ' old values.
            Dim dtbTanto As DataTable = fncCD_Get()
            If dtbTanto.Rows.Count = 0 Then Return False
            mstrTANTO_Name = CStr(dtbTanto.Rows(0)("NAME"))
            mintPassWord = CInt(dtbTanto.Rows(0)("PASSWORD"))
            mintLevel = CInt(dtbTanto.Rows(0)("TLEVEL"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "TENPO"
        End Sub
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "MAKER"
        End Sub
    End Class
End Namespace

Namespace clsCLASS
    Public Class mclsCLASS
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "CLASS"
        End Sub
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "SIIRE"
        End Sub
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsCommDB.mclsMaster
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsCommDB.mclsMaster
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintTAXNO As Integer
        End Structure
        ''' <summary>
        ''' One-element array: element 0 supplies the key and also receives the row.
        ''' </summary>
        Public mudtBUMON(0) As Data

        Public Sub New()
            mstrTable = "BUMON"
        End Sub

        '部門取得(mudtBUMON(0)の会社、コードで)
        Public Function fnc部門_get() As Boolean
            ' Copies the key into the base fields that fncCD_Get binds, since the query reads
            ' those fields and not the structure.
            mintKAISYA = mudtBUMON(0).mintKAISYA
            mlngCD = mudtBUMON(0).mintCD
            ' Columns KAISYA, CD and TAXNO fill the fields of the same name once their prefix is
            ' removed; with no row the result is False.
            Return clsCommDB.mclsCommDB.pfcTable_To_Data(fncCD_Get(), mudtBUMON(0))
        End Function
    End Class
End Namespace

Namespace clsTAXMF
    Public Class mclsTAXMF
        Inherits clsCommDB.mclsMaster
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintZDATE As Integer         '税率切替日
            Public mdecRITU1 As Decimal         '切替前の税率(%)
            Public mdecRITU2 As Decimal         '切替後の税率(%)
            Public mintHASU As Integer          '端数 0:四捨五入 1:切捨て 2:切上げ
        End Structure
        Public mudtTAXMF(0) As Data

        Public Sub New()
            mstrTable = "TAXMF"
        End Sub

        ''' <summary>
        ''' Same pattern as the department lookup: the key is copied from element 0, then element 0
        ''' is filled from the TAXMF row.
        ''' </summary>
        Public Function fnc税_get() As Boolean
            mintKAISYA = mudtTAXMF(0).mintKAISYA
            mlngCD = mudtTAXMF(0).mintCD
            Return clsCommDB.mclsCommDB.pfcTable_To_Data(fncCD_Get(), mudtTAXMF(0))
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits clsCommDB.mclsMaster
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure
        Public mudtSNAME(0) As Data

        'その他名称取得(会社、メイン、サブで)
        Public Function fncその他名_get() As Boolean
            ' Has its own query because the key is MAIN and SUB rather than CD. Values bind by
            ' position in the order KAISYA, MAIN, SUB.
            Return clsCommDB.mclsCommDB.pfcTable_To_Data(mobjcommDB.pfcSelect(mcnnMate,
                "SELECT * FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB",
                mudtSNAME(0).mintKAISYA, mudtSNAME(0).mintMAIN, mudtSNAME(0).mlngSUB), mudtSNAME(0))
        End Function
    End Class
End Namespace

Namespace clsSYOHNPR
    Public Class mclsSYOHNPR
        Inherits clsCommDB.mclsMaster

        '商品変更履歴ファイルが書込めるか
        Public Function FncSYOHNPR_Check() As Boolean
            Try
                ' True only shows that a query on the table runs; any exception returns False.
                mobjcommDB.pfcSelect(mcnnMate, "SELECT COUNT(*) FROM SYOHNPR")
                Return True
            Catch
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsTAX
    '消費税計算
    Public Class mclsTAX
        Public mdecTAXOutData As Decimal    '税抜
        Public mdecTAXInData As Decimal     '税込
        Public mintTAX As Integer           '税率(%)
        Public mintInType As Integer        '0:四捨五入 1:切捨て 2:切上げ
        Public mintInKeta As Integer        '小数桁数

        '税込 = 税抜 × (100 + 税率) / 100
        Public Sub subTAXIN()
            ' For example 1000 at 10% gives 1000 × 110 / 100 = 1100. 105 at 8% gives 113.4, which
            ' becomes 113 with round or truncate and 114 with round-up at 0 decimals.
            mdecTAXInData = fnc端数(mdecTAXOutData * (100 + mintTAX) / 100)
        End Sub

        '税抜 = 税込 × 100 / (100 + 税率)
        Public Sub subTAXOut()
            ' For example 1100 at 10% gives 1100 × 100 / 110 = 1000 before rounding.
            mdecTAXOutData = fnc端数(mdecTAXInData * 100 / (100 + mintTAX))
        End Sub

        Private Function fnc端数(ByVal decData As Decimal) As Decimal
            ' Scale for the decimal places, for example 2 digits gives 100.
            Dim decKeta As Decimal = CDec(10 ^ mintInKeta)
            Select Case mintInType
                Case 1
                    ' Cuts toward zero: 113.45 with 1 digit becomes 1134.5, then 1134, then 113.4.
                    Return Math.Truncate(decData * decKeta) / decKeta
                Case 2
                    ' Rounds the magnitude up and then restores the sign, so -113.41 at 0 digits
                    ' becomes -114, away from zero.
                    Return Math.Sign(decData) * Math.Ceiling(Math.Abs(decData) * decKeta) / decKeta
                Case Else
                    ' Halves go away from zero, so 2.5 becomes 3 rather than the banker's 2.
                    Return Math.Round(decData, mintInKeta, MidpointRounding.AwayFromZero)
            End Select
        End Function
    End Class
End Namespace

Namespace clsJAN
    'ＪＡＮチェックデジット(GS1 モジュラス10)
    Public Class mclsJAN
        Public mlngInJAN As Long

        '0は未入力として正常。末尾の桁が前の桁から求めたチェックデジットと一致すれば正常
        Public Function fncＪＡＮ_Chk() As Boolean
            If mlngInJAN = 0 Then Return True
            ' The sign is ignored. Leading zeros lost in the Long do not change the result,
            ' because weights count from the right and zeros add nothing.
            Dim strJAN As String = Math.Abs(mlngInJAN).ToString()
            Dim intSum As Integer = 0
            ' Walks from the digit left of the check digit toward the start, weighting 3, 1, 3,
            ' and so on.
            For intI As Integer = strJAN.Length - 2 To 0 Step -1
                intSum += CInt(strJAN.Substring(intI, 1)) * If((strJAN.Length - 2 - intI) Mod 2 = 0, 3, 1)
            Next
            ' For example 12345670: 7×3 + 6 + 5×3 + 4 + 3×3 + 2 + 1×3 = 60, and (10 − 0) mod 10 =
            ' 0 matches the last digit. A single digit from 1 to 9 never matches.
            Return (10 - intSum Mod 10) Mod 10 = CInt(strJAN.Substring(strJAN.Length - 1))
        End Function
    End Class
End Namespace
