'========================================================================================
'   共通DBクラス : 初期設定XML、データベース、メッセージ、CSVファイルの入出力
'========================================================================================
Imports System.Data.OracleClient
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>
    ''' Holds the initial settings, the Oracle connection, the server date and time, the first
    ''' fetched message and the CSV dialog state. For CSV work the caller sets the title, path, name
    ''' and filter fields, calls the Main routine, then reads the status field and the file name.
    ''' </summary>
    Public Class mclsCommDB

        '初期設定XML
        Public Class XmlIniData
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String
            Public Xmlプリンター As String
            Public Xml週開始曜日 As String
            Public Xml下代表示 As String
            Public XmlTotalPage As String
            Public Xml最終仕入Set As String
            Public XmlSYS_TYPE As String
        End Class

        Private Const mstrIni_File As String = "初期設定.xml"

        Public mstrPATH As String
        Public Xml初期設定 As XmlIniData
        Public gintSYS_TYPE As Integer
        Public mcnnMate As OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mbln起動終了No_Log As Boolean

        'CSV書出し
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer      '0:選択 1:取消 2:同名ファイル削除不可 3:エラー

        'CSV読込
        Public mstrCSV_Read_Title As String
        Public mstrCSV_Read_Path As String
        Public mstrCSV_Read_File_Name As String
        Public mstrCSV_Read_Name As String
        Public mintCSV_Read_Status As Integer       '0:選択 1:取消 2:ファイル無し 3:エラー

        ''' <summary>
        ''' The same serializer both reads and writes the settings file, so both sides share one XML
        ''' layout.
        ''' </summary>
        Private mobjIniSerializer As New XmlSerializer(GetType(XmlIniData))
        ''' <summary>
        ''' Used only by pfcCSV_Write_Item; the settings XML uses the StreamReader/StreamWriter
        ''' default UTF-8.
        ''' </summary>
        Private mobjShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        ''' <summary>
        ''' mstrPATH must be set before either pfc共通開始 or psb共通終了 runs. The file sits in its INI
        ''' subfolder.
        ''' </summary>
        Private Function fncIni_File() As String
            Return Path.Combine(mstrPATH, "INI", mstrIni_File)
        End Function

        '開始処理：初期設定XML(UTF-8)の読込
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            ' Any failure, such as a missing file or bad XML, returns False. A failed Deserialize
            ' leaves Xml初期設定 as it was.
            Try
                Using srReader As New StreamReader(fncIni_File())
                    Xml初期設定 = CType(mobjIniSerializer.Deserialize(srReader), XmlIniData)
                End Using
                ' Val gives 0 for empty or non-numeric text and the leading digits otherwise, so
                ' "2x" becomes 2.
                gintSYS_TYPE = CInt(Val(Xml初期設定.XmlSYS_TYPE))
                Return True
            Catch
                Return False
            End Try
        End Function

        '終了処理：初期設定XMLの書込
        Public Sub psb共通終了()
            ' Writes back the whole structure, including changes made during the run such as those
            ' from the settings dialog. False overwrites the file.
            Using swWriter As New StreamWriter(fncIni_File(), False)
                mobjIniSerializer.Serialize(swWriter, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                ' The connection string comes from the XML. Any failure returns False, and
                ' mcnnMate may then hold a connection that was never opened.
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch
                Return False
            End Try
        End Function

        'データベースの日付(yyyyMMdd)と時刻(HHmmss)
        Public Sub pfcGetSysdate()
            ' Uses the database server's clock. Both values arrive as digit text and are converted
            ' to Integer, so a time like "093005" becomes 93005 and loses its leading zero.
            Dim dtbDate As DataTable = pfcSelect(mcnnMate,
                "SELECT TO_CHAR(CURRENT_TIMESTAMP, 'YYYYMMDD') AS SDATE, TO_CHAR(CURRENT_TIMESTAMP, 'HH24MISS') AS STIME FROM DUAL")
            mintSYSDATE = CInt(dtbDate.Rows(0)("SDATE"))
            mintSYSDATE_Time = CInt(dtbDate.Rows(0)("STIME"))
        End Sub

        'メッセージ取得(最初の行をmstrMsg_1へ)
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim dtbMsg As DataTable = pfcSelect(mcnnMate,
                "SELECT MSG FROM MSGMF WHERE MSGNO BETWEEN :MSGFROM AND :MSGTO ORDER BY MSGNO", intFrom, intTo)
            ' With no matching rows, mstrMsg_1 keeps its previous text.
            If dtbMsg.Rows.Count = 0 Then Return False
            mstrMsg_1 = CStr(dtbMsg.Rows(0)("MSG"))
            Return True
        End Function

#Region "SQL実行"
        'SQLの:名前に値を割り当てる。値が一つの辞書なら名前で、それ以外は名前の現れた順で
        Private Function fncCommand(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal objValue() As Object) As OracleCommand
            Dim cmdSQL As New OracleCommand(strSQL, cnn)
            ' Name mode is used only when exactly one argument is passed and it is an IDictionary.
            ' Every other call binds values by position.
            Dim dicValue As IDictionary = If(objValue.Length = 1, TryCast(objValue(0), IDictionary), Nothing)
            Dim lstName As New List(Of String)
            ' Collects distinct parameter names in order of first appearance. A name used twice is
            ' bound once, so it takes only one value.
            For Each objMatch As Match In Regex.Matches(strSQL, ":(\w+)")
                If Not lstName.Contains(objMatch.Groups(1).Value) Then lstName.Add(objMatch.Groups(1).Value)
            Next
            For intI As Integer = 0 To lstName.Count - 1
                ' By position, the i-th value goes to the i-th distinct name. For example "KAISYA
                ' = :KAISYA AND CD = :CD" with (5, 100) binds KAISYA=5 and CD=100. Fewer values
                ' than names throws. In name mode, dictionary keys the SQL does not use are
                ' ignored.
                cmdSQL.Parameters.AddWithValue(lstName(intI), If(dicValue Is Nothing, objValue(intI), dicValue(lstName(intI))))
            Next
            Return cmdSQL
        End Function

        Public Function pfcSelect(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objValue() As Object) As DataTable
            Dim dtbData As New DataTable
            Using cmdSQL As OracleCommand = fncCommand(cnn, strSQL, objValue)
                ' The data adapter opens a closed connection for the fill and closes it again
                ' afterwards.
                Call New OracleDataAdapter(cmdSQL).Fill(dtbData)
            End Using
            Return dtbData
        End Function

        ''' <summary>
        ''' Runs the SQL inside trn when it is still open. On failure the transaction is rolled back
        ''' and the result is -1; otherwise it is the number of rows.
        ''' </summary>
        Public Function pfcExecute(ByVal cnn As OracleConnection, ByVal trn As OracleTransaction, ByVal strSQL As String, ByVal ParamArray objValue() As Object) As Integer
            Try
                Using cmdSQL As OracleCommand = fncCommand(cnn, strSQL, objValue)
                    If trn IsNot Nothing AndAlso trn.Connection IsNot Nothing Then cmdSQL.Transaction = trn
                    Return cmdSQL.ExecuteNonQuery()
                End Using
            Catch
                ' Also returns -1 when no transaction is given. After the rollback the transaction
                ' has no connection, so later calls passing the same trn run without a
                ' transaction.
                If trn IsNot Nothing AndAlso trn.Connection IsNot Nothing Then trn.Rollback()
                Return -1
            End Try
        End Function

        '表の最初の行を構造体の同名項目へ。項目名は型の接頭語(mint等4文字)を除いた列名。行が無ければFalse
        Public Shared Function pfcTable_To_Data(ByVal dtbData As DataTable, ByRef objData As ValueType) As Boolean
            ' objData is the boxed structure, and SetValue changes that box in place. Only the
            ' first row is used, even when the query returns several.
            If dtbData.Rows.Count = 0 Then Return False
            For Each objField As Reflection.FieldInfo In objData.GetType().GetFields()
                ' Drops the four-character prefix, so mintTAXNO maps to column TAXNO and mdecUKIN
                ' to UKIN.
                Dim strColumn As String = objField.Name.Substring(4)
                ' Fields with no matching column, or whose value is NULL, keep their current
                ' value.
                If dtbData.Columns.Contains(strColumn) AndAlso Not IsDBNull(dtbData.Rows(0)(strColumn)) Then
                    ' Converts the column value to the field's type, for example an Oracle NUMBER
                    ' to Integer. A value out of the field's range throws.
                    objField.SetValue(objData, Convert.ChangeType(dtbData.Rows(0)(strColumn), objField.FieldType))
                End If
            Next
            Return True
        End Function
#End Region

#Region "CSVファイル"
        'CSV書出しファイルの選択
        Public Sub pfcCSV_Write_Main()
            ' Cleared first so that a cancel or an error leaves no file name behind.
            mstrCSV_Write_File_Name = ""
            Try
                Using dlgSave As New SaveFileDialog With {.Title = mstrCSV_Write_Title, .InitialDirectory = mstrCSV_Write_Path,
                                                          .FileName = mstrCSV_Write_Name, .Filter = mstrCSV_Write_Filter}
                    If dlgSave.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlgSave.FileName
                End Using
                ' Appends the expected extension when it is missing, ignoring case. With ".csv",
                ' "DATA" becomes "DATA.csv", while "data.CSV" is kept as is.
                If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                    mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
                End If
                ' The chosen folder becomes the start folder for the next dialog.
                mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
                ' An existing file is deleted so later writes start from an empty file. If the
                ' delete fails, the status is 2 but the file name is still kept.
                If File.Exists(mstrCSV_Write_File_Name) Then
                    Try
                        File.Delete(mstrCSV_Write_File_Name)
                    Catch
                        mintCSV_Write_Status = 2
                    End Try
                End If
            Catch
                mintCSV_Write_Status = 3
            End Try
        End Sub

        'CSV書出し：False=新規(そのまま)、True=追加(改行付き)
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                ' With blnAppend False the file is created or overwritten and no line break is
                ' added. With True the data is appended and followed by CRLF. Both use Shift_JIS.
                Using swWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mobjShift_JIS)
                    swWriter.Write(strData)
                    If blnAppend Then swWriter.Write(vbCrLf)
                End Using
                Return True
            Catch
                Return False
            End Try
        End Function

        'CSV読込ファイルの選択
        Public Sub pfcCSV_READ_Main()
            Try
                Using dlgOpen As New OpenFileDialog With {.Title = mstrCSV_Read_Title, .InitialDirectory = mstrCSV_Read_Path,
                                                          .FileName = mstrCSV_Read_Name, .Filter = "CSVファイル(*.csv)|*.csv;*.CSV|すべてのファイル(*.*)|*.*"}
                    If dlgOpen.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Read_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Read_File_Name = dlgOpen.FileName
                End Using
                ' The folder is remembered only when the chosen file exists; otherwise the status
                ' is 2.
                If File.Exists(mstrCSV_Read_File_Name) Then
                    mstrCSV_Read_Path = Path.GetDirectoryName(mstrCSV_Read_File_Name)
                    mintCSV_Read_Status = 0
                Else
                    mintCSV_Read_Status = 2
                End If
            Catch
                mintCSV_Read_Status = 3
            End Try
        End Sub
#End Region

    End Class

End Namespace
