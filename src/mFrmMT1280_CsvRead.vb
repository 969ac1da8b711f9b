' Validates a comma-separated file and then loads its rows into gudtSYOHN, one record per data
' row. FncCSV_File_Check reads the whole file once. It checks the optional type line and the field
' count of each row, then stores the file name and data-row count in globals. FncCSV_Data_処理
' indexes fields without bounds checks, so FncCSV_File_Check must accept the file before
' FncCSV読込処理 reads it again. That second pass sends each data row through FncCSV_Data_処理 and
' FncCSV_Data_Check_Main, which check every configured field. gint1LineFlag and gint2LineFlag each
' remove one leading line from the data, and both passes treat those lines alike.
Option Explicit On

Imports System.IO
Imports System.Text

Partial Public Class mFrmMT1280
    Inherits System.Windows.Forms.Form



    '**********************************************
    'CSVファイルチェック
    '**********************************************
    Private Function FncCSV_File_Check(ByVal strFile As String) As Boolean

Dim objStreamReader As StreamReader
Dim strReadData As String
Dim strRetuData() As String
Dim StrMsg As String

Dim intLine As Integer

    '変数初期化
    objStreamReader = New StreamReader(strFile, System.Text.Encoding.Default)

    ' Starts True and turns False at the first failing line; Exit Do ends the scan there, so only
    ' the first problem in the file is reported.
    FncCSV_File_Check = True

    intLine = 0
    Do Until objStreamReader.Peek() = -1 'ストリームの最後まで繰り返す
        intLine = intLine + 1
        strReadData = objStreamReader.ReadLine()

        strRetuData = Split(strReadData, ",")

        If gint1LineFlag > 0 And intLine = 1 Then
            If gstr種別 <> "" Then
                If strRetuData(0).Trim = gstr種別.Trim Then
                Else
                    MsgBox("ファイルの種別が違います。")
                    FncCSV_File_Check = False
                    Exit Do
                End If
            End If
        End If

        If intLine = 1 Then
            If gint1LineFlag > 0 Or gint2LineFlag > 0 Then
            Else
                If strRetuData.Length < gintMax_Column Then

                    StrMsg = ""
                    StrMsg = "ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf
                    StrMsg = StrMsg & "行番号 : " & Format$(intLine, "#0") & vbCrLf
                    StrMsg = StrMsg & "カラムが : " & Format$(strRetuData.Length, "#0") & " カラムしかありません。"

                    MsgBox(StrMsg)

                    FncCSV_File_Check = False
                    Exit Do

                End If
            End If
        End If

        If intLine = 2 Then


            If gint1LineFlag > 0 And gint2LineFlag > 0 Then
            Else

                If strRetuData.Length < gintMax_Column Then

                    StrMsg = ""
                    StrMsg = "ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf
                    StrMsg = StrMsg & "行番号 : " & Format$(intLine, "#0") & vbCrLf
                    StrMsg = StrMsg & "カラムが : " & Format$(strRetuData.Length, "#0") & " カラムしかありません。"

                    MsgBox(StrMsg)

                    FncCSV_File_Check = False
                    Exit Do

                End If
            End If

        End If

        If intLine > 2 Then
            ' A blank line splits into a single field, so it fails here whenever gintMax_Column is
            ' above 1.
            If strRetuData.Length < gintMax_Column Then

                StrMsg = ""
                StrMsg = "ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf
                StrMsg = StrMsg & "行番号 : " & Format$(intLine, "#0") & vbCrLf
                StrMsg = StrMsg & "カラムが : " & Format$(strRetuData.Length, "#0") & " カラムしかありません。"

                MsgBox(StrMsg)

                FncCSV_File_Check = False
                Exit Do

            End If

        End If

    Loop

    objStreamReader.Close()


    If FncCSV_File_Check = True Then
        '前工程で使用するため
        gstrCSV_File_Name = strFile

        ' Header lines are taken off the count. For example, 10 lines with both flags set give
        ' gintCSV_File_Co = 8. An empty file, or one holding only header lines, ends at 0 or below
        ' and fails.
        If gint1LineFlag > 0 Then
            intLine = intLine - 1
        End If

        If gint2LineFlag > 0 Then
            intLine = intLine - 1
        End If

        If intLine < 1 Then
            MsgBox("有効なデーターがありません。")

            FncCSV_File_Check = False
        Else
            gintCSV_File_Co = intLine
        End If


    End If


End Function
    

    '**********************************************
    'CSVファイル読込処理付加
    '**********************************************
    Private Function FncCSV読込処理(ByVal strFile As String) As Boolean
Dim objStreamReader As StreamReader
Dim strReadData As String
Dim strRetuData() As String

Dim intLine As Integer
Dim intRec As Integer

    '前処理
    FncCSV読込処理 = True
    '変数初期化

    objStreamReader = New StreamReader(strFile, System.Text.Encoding.Default)

    ' Counters and gudtSYOHN are reset so each load starts empty; element 0 of gudtSYOHN stays
    ' unused because records are numbered from 1.
    gintOK_Co = 0
    gintNG_Co = 0

    intLine = 0
    intRec = 0

    ReDim gudtSYOHN(0)


    ' The progress total is taken from the count shown in lblRead_Co; CInt throws if that label
    ' does not hold a number.
    CntFP.mcntFPintPbar(0) = CInt(lblRead_Co.Text.Trim) '作業ファイルから読んだ件数
    CntFP.mcntFPintPbar(1) = 0
    CntFP.cntsubFP_Disp(6)


Try
Do Until objStreamReader.Peek() = -1 'ストリームの最後まで繰り返す

    strReadData = objStreamReader.ReadLine()
    strRetuData = Split(strReadData, ",")


    intLine = intLine + 1    '行数

    ' Line skipping must match FncCSV_File_Check, so that intRec ends at gintCSV_File_Co.
    If intLine = 1 Then
        If gint1LineFlag > 0 Or gint2LineFlag > 0 Then
        Else
            intRec = intRec + 1

            If FncCSV_Data_処理(strReadData, intRec) = False Then
                FncCSV読込処理 = False
                Exit Do
            End If

        End If
    End If

    If intLine = 2 Then
        If gint1LineFlag > 0 And gint2LineFlag > 0 Then
        Else

            intRec = intRec + 1

            If FncCSV_Data_処理(strReadData, intRec) = False Then
                FncCSV読込処理 = False
                Exit Do
            End If

        End If
    End If

    If intLine > 2 Then

        intRec = intRec + 1

        If FncCSV_Data_処理(strReadData, intRec) = False Then
            FncCSV読込処理 = False

            Exit Do
        End If
    End If

    ' The OK and NG labels refresh only on every 100th line, header lines included, while the
    ' progress value is updated on every line.
    If intLine Mod 100 = 0 Then
        Me.lblOK_Co.Text = Format$(gintOK_Co, "#,##0")
        Me.lblNG_Co.Text = Format$(gintNG_Co, "#,##0")
        Me.lblOK_Co.Refresh()
        Me.lblNG_Co.Refresh()

    End If

    CntFP.mcntFPintPbar(1) = intRec
    CntFP.cntsubFP_Disp(6)

Loop

Finally
' Finally closes the reader even when a row check throws, such as a failed numeric conversion.
objStreamReader.Close()
End Try


End Function

'***********************************************
'データ項目チェック
'***********************************************
Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean
Dim strRetuData() As String



Dim intXml As Integer
Dim intColumn As Integer


    '前処理
    FncCSV_Data_処理 = True
       ' ReDim Preserve keeps earlier records and grows the array to the record number, so records
       ' must arrive numbered 1, 2, 3 in order.
       ReDim Preserve gudtSYOHN(intLine)

    SubGobjSyohn_New(intLine)

    strRetuData = Split(strData, ",")

    ' Field indexes up to gintMax_Column - 1 are present because FncCSV_File_Check rejects any file
    ' with a shorter row.
    For intColumn = 0 To gintMax_Column - 1

        ' Items 2 to 80 are scanned for each column. An item takes part only when its intFlag is
        ' 1, and more than one item may map to the same column.
        For intXml = 2 To 80
            If gudt項目Data(intXml).intFlag = 1 Then
                ' intColumn is 1-based, so column 0 of the row matches items whose intColumn is 1.
                If gudt項目Data(intXml).intColumn = intColumn + 1 Then
                    If FncCSV_Data_Check_Main(intLine, intXml, strRetuData(intColumn).Trim) = True Then
                    Else
                        FncCSV_Data_処理 = False
                        Exit For
                    End If
                End If
            End If
        Next

    ' The Exit For above leaves only the item loop; this test then leaves the column loop as well.
    If FncCSV_Data_処理 = False Then
           Exit For
    End If

    Next


    ' The record counts as OK when its mintERR is 0, and as NG otherwise. It is counted even when
    ' the loops stopped early.
    If gudtSYOHN(intLine).mintERR = 0 Then
        gintOK_Co = gintOK_Co + 1
    Else
        gintNG_Co = gintNG_Co + 1
    End If


End Function

Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean

Dim strItem As String
Dim intNumeric As Integer
Dim intZero As Integer
Dim intByte As Integer




    '前処理
    FncCSV_Data_Check_Main = True

    strItem = gudt項目Data(intXml).strName.Trim
    intNumeric = gudt項目Data(intXml).intNumeric
    intZero = gudt項目Data(intXml).intZero
    intByte = gudt項目Data(intXml).intByte


    '項目が空の場合
    If strData = vbNullString Then
        If intNumeric = 0 Then
            strData = " "
        Else
            strData = "0"
        End If
    End If

    ' Numeric must be checked first, because the zero and length checks convert the text to a
    ' number and would throw on text that is not numeric.
    If FncNumeric_check(strData, intNumeric) = True Then
        'チェック
        If FncZero_check(strData, intZero, intNumeric) = True Then
        'チェック
            If FncByte_check(strData, intByte, intNumeric) = True Then
        'チェック
                FncCSV_Data_Set(intLine, intXml, strData)
            Else
                    ' On a failed check the field value is not stored. Item 90 gets "1", and item
                    ' 91 gets the item name with B for length, Z for zero or N for non-numeric.
                    ' Only the first failing check of a field is recorded.
                    FncCSV_Data_Set(intLine, 90, "1")
                    FncCSV_Data_Set(intLine, 91, strItem & "(B)")
            End If
        Else
                FncCSV_Data_Set(intLine, 90, "1")
                FncCSV_Data_Set(intLine, 91, strItem & "(Z)")
        End If
    Else
            FncCSV_Data_Set(intLine, 90, "1")
              FncCSV_Data_Set(intLine, 91, strItem & "(N)")
    End If

End Function

Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean

    FncNumeric_check = True

    ' Text items, with intNumeric 0, always pass this check.
    If intNumeric = 1 Then
        If IsNumeric(strData) = True Then
        Else
            FncNumeric_check = False

        End If
    End If

End Function

Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean


    FncZero_check = True

    If intNumeric = 1 Then
        If intZero = 1 Then
            ' The value is rounded first, so a value such as "0.4" becomes 0 and is rejected as zero.
            If Math.Round(CDbl(strData)) = 0 Then
                FncZero_check = False
            End If
        End If
    End If

End Function


Private Function FncByte_check(ByVal strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
Dim intCO As Integer
Dim lngWKData As Long

    FncByte_check = True



    If intnumeric = 0 Then
        ' Text length is measured in Shift_JIS bytes, where full-width characters take two bytes.
        ' Three full-width characters count 6 and fail when intByte is 5.
        intCO = Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)

        If intCO > intByte Then
            FncByte_check = False
        End If
    Else
        ' For numbers, intByte is a digit count: intByte 3 gives a limit of 999, and "999.6"
        ' rounds to 1000 and fails. Only the upper limit is compared.
        lngWKData = CLng(10 ^ intByte - 1)
        If Math.Round(CDbl(strData)) > lngWKData Then
            FncByte_check = False

        End If
    End If


End Function


End Class
