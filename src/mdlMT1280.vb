'========================================================================================
'   MT1280(商品CSV取込) 共通モジュール
'========================================================================================
Imports System.Data.OracleClient

Module mdlMT1280

#Region "構造体宣言"
    '項目定義(画面定義XMLの1項目)
    Public Structure udt項目Data
        Public strName As String            '項目名
        ''' <summary>
        ''' When 0 the item is skipped: in the tests, turning 部門 off lets a value of 99 through that
        ''' is otherwise reported as 部門(99).
        ''' </summary>
        Public intFlag As Integer           '1:対象
        ''' <summary>
        ''' Column 0 marks the entries for the kind line (種別) and the header line (ヘダー) rather than
        ''' a data column, as the tests define them.
        ''' </summary>
        Public intColumn As Integer         'CSVのカラム(1～)
        ''' <summary>
        ''' Master-checked items report the value that failed, such as 部門(99), 仕入先(999) or 担当者(99).
        ''' </summary>
        Public intCheck As Integer          '1:マスタチェック
        ''' <summary>
        ''' A non-numeric value in a numeric item is reported with N, as 商品(N) for the value X; for
        ''' numeric items the size below is a digit count, 13 for 商品.
        ''' </summary>
        Public intNumeric As Integer        '1:数値
        ''' <summary>
        ''' A zero value is reported with Z, as 商品(Z) for 0.
        ''' </summary>
        Public intZero As Integer           '1:ゼロ不可
        ''' <summary>
        ''' Text is measured with two bytes per full-width character: with a limit of 10, クッキー (4 ×
        ''' 2 = 8 bytes) passes while あいうえおか (6 × 2 = 12 bytes) is reported as 商品名(B).
        ''' </summary>
        Public intByte As Integer           'バイト数(数値は桁数)
    End Structure

    '帳票ヘッダー
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
    End Structure

    'CSV読込データ(1行)
    Public Structure udtSYOHN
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
        Public mintHATEN As Integer         '発注点(発注商品ファイル)
        Public mdecTZAIKO As Decimal        '適正在庫(発注商品ファイル)
        Public mintHinban_Flag As Integer   '品番 1:新規 2:変更
        Public mintERR As Integer           'エラーコード
        ''' <summary>
        ''' Starts as a single space; each failed check appends a comma and the item name with its
        ''' detail in brackets, so a row failing only on 部門 reads " ,部門(99)", and an impossible date
        ''' such as 20230230 adds 登録日(DATE).
        ''' </summary>
        Public mstrErr As String            'エラー文字
    End Structure
#End Region

#Region "プログラム情報"
    ''' <summary>
    ''' Together with gHeaderTitle it forms the title line the tests expect at the top of the error
    ''' CSV, 商品CSV取込(MT1280).
    ''' </summary>
    Public Const gstrPGMID As String = "MT1280"
    Public gHeaderTitle As String = "商品CSV取込"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gstrMT1280Title As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
#End Region

#Region "共通オブジェクト"
    ''' <summary>
    ''' One connection for the whole program; the tests expect it to be closed once F1 has ended the
    ''' program.
    ''' </summary>
    Public mcnnMate As New OracleConnection
    ''' <summary>
    ''' Each helper object is created when the module is first used and is then reachable from every
    ''' form through these public fields.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjSiire As New clsSIIRE.mclsSIIRE
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjMaker As New clsMAKER.mclsMAKER
    Public gobjClass As New clsCLASS.mclsCLASS
    Public gobjHinban As New clsHINBAN.mclsHINBAN
    Public gobjSname As New clsSNAME.mclsSNAME
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjSyohnH As New clsSYOHNH.mclsSYOHNH
    Public gobjLastSiire As New clsLASTSIIRE.mclsLASTSIIRE
    Public gobjSYOHNPR As New clsSYOHNPR.mclsSYOHNPR
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF
    Public gobjTax As New clsTAX.mclsTAX
    Public gobjJan As New clsJAN.mclsJAN
    Public gobjPassWord As New frmPassWord.mfrmPassWord
    Public gFrm店舗選択 As New frm店舗選択.mfrm店舗選択
#End Region

#Region "初期設定値"
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    ''' <summary>
    ''' The tests expect it written to 初期設定.xml zero-padded to five digits, as 00001, when F1 ends
    ''' the program, and set to 2 after staff 2 is chosen with Shift+F1.
    ''' </summary>
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    ''' <summary>
    ''' The read folder and its last-used copy are both saved to 初期設定.xml at F1; the tests expect a
    ''' folder set with Shift+F5 to be used by the very next file dialog.
    ''' </summary>
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    ''' <summary>
    ''' After an error CSV is written, the tests expect this to hold the folder of the chosen file.
    ''' </summary>
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    'ヘッダーの名称(初期設定の名称)
    Public ReadOnly Property gstrName() As String
        Get
            Return gstrIni名称
        End Get
    End Property
#End Region

#Region "画面定義"
    ''' <summary>
    ''' Definition entries, indexes 0 to 80; the tests define each as key=name, flag, column, master
    ''' check, numeric, zero not allowed, size (e.g. 部門=部門,1,3,1,1,0,4), and with flag 0 it is saved
    ''' in the Shift_JIS definition file as
    ''' &lt;Xml部門&gt;Dummy,部門,0000,003,00001,001,0000,0004,,&lt;/Xml部門&gt;.
    ''' </summary>
    Public gudt項目Data(80) As udt項目Data
    ''' <summary>
    ''' Two elements, indexes 0 and 1.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(1) As udt帳票ヘッダー項目Data
    ''' <summary>
    ''' With the kind line switched off the screen shows 種別の行はありません。 and the file is read as data
    ''' rows only.
    ''' </summary>
    Public gint1LineFlag As Integer         '種別の行
    Public gint2LineFlag As Integer         'ヘッドの行
    ''' <summary>
    ''' A file whose kind line differs, such as URIAGE against SYOHIN, is rejected with
    ''' ファイルの種別が違います。
    ''' </summary>
    Public gstr種別 As String
    Public gintMax_Column As Integer
#End Region

#Region "処理データ"
    ''' <summary>
    ''' Rows are stored from index 1; the first data row of the file is gudtSYOHN(1) in the tests.
    ''' </summary>
    Public gudtSYOHN() As udtSYOHN
    Public gstrCSV_File_Name As String
    Public gintCSV_File_Co As Integer
    Public gintOK_Co As Integer
    Public gintNG_Co As Integer
    Public gintWrite_Co As Integer
    Public gintTouroku_Co As Integer
    Public gintTenpo() As Integer
    Public gintTenpo_max As Integer
    Public gblnInsert As Boolean
    Public gblnUpdate As Boolean
    Public gblnSyohnH_Get As Boolean
    Public gintSIIRE_OLD As Integer
    Public gdecDKIN_OLD As Decimal
    Public gdecDKINS_OLD As Decimal
    Public gintDELDATE_OLD As Integer
    Public gdecTax As Decimal
    Public gintHasuu As Integer
    Public gintHinban_Syori As Integer
    Public gintHinban_Update As Integer
    Public gdtbTanto As DataTable
    Public gdtbSname As DataTable
    Public gintPrintType As Integer         '1:表示 2:印刷 3:PDF
#End Region

#Region "ファンクションキー色"
    ''' <summary>
    ''' Background and text colours used for the function keys in each mode.
    ''' </summary>
    Public ReadOnly gcolBフリー As Color = Color.LightYellow
    Public ReadOnly gcolFフリー As Color = Color.Black
    Public ReadOnly gcolB新規 As Color = Color.LightGreen
    Public ReadOnly gcolF新規 As Color = Color.Black
    Public ReadOnly gcolB変更 As Color = Color.LightSkyBlue
    Public ReadOnly gcolF変更 As Color = Color.Black
    Public ReadOnly gcolB削除 As Color = Color.LightSalmon
    Public ReadOnly gcolF削除 As Color = Color.Black
    Public ReadOnly gcolB印字 As Color = Color.Khaki
    Public ReadOnly gcolF印字 As Color = Color.Black
#End Region

End Module
