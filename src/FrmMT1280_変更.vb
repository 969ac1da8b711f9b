'========================================================================================
'   画面定義(項目定義)の確認・変更 : F9 確認(読込専用)、Shift+F9 変更
'========================================================================================
Imports System.IO
Imports System.Reflection

''' <summary>
''' Dialog that shows each definition string of the main form's XmlData structure as one grid row
''' split into its comma fields, with the report header in the text box below. When it is not
''' read-only, saving rebuilds the strings, overwrites the definition file and hands the result back
''' to the main form.
''' </summary>
Public Class FrmMT1280_変更
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Structure, not a class: if the caller leaves Xmlタイトル as Nothing, Load reads the definition
    ''' file instead of using the copy.
    ''' </summary>
    Public mXml画面定義 As mFrmMT1280.XmlData
    Public gblnRead_only As Boolean
    ''' <summary>
    ''' Set only by subSave, just before the form closes, so the caller can tell that the file was
    ''' written.
    ''' </summary>
    Public gblnSetFlag As Boolean               'True:保存した

    Private mfrmMain As mFrmMT1280
    Private mdgvItem As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                               .RowHeadersVisible = False}
    Private mtxtHeader As New TextBox With {.Dock = DockStyle.Bottom}
    Private mpnlButton As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Private mbtnSave As New Button With {.Text = "保存", .Location = New Point(600, 5), .Size = New Size(90, 30)}
    Private mbtnClose As New Button With {.Text = "閉じる", .Location = New Point(700, 5), .Size = New Size(90, 30),
                                          .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "項目定義"
        Me.ClientSize = New Size(800, 600)
        Me.StartPosition = FormStartPosition.CenterScreen
        For Each strTitle As String In {"項目", "名称", "Flag", "Col", "Check", "Num", "Zero", "Byte"}
            mdgvItem.Columns.Add(strTitle, strTitle)
        Next
        For Each dgcColumn As DataGridViewColumn In mdgvItem.Columns
            ' Column 1 (名称) is 220 wide, column 0 (項目) 100, and the six numeric columns 64 each.
            dgcColumn.Width = If(dgcColumn.Index = 1, 220, If(dgcColumn.Index = 0, 100, 64))
        Next
        ' Column 0 holds the field name without its "Xml" prefix, and subSave uses it to find the
        ' field again, so it must stay unedited.
        mdgvItem.Columns(0).ReadOnly = True
        mpnlButton.Controls.AddRange({mbtnSave, mbtnClose})
        Me.Controls.AddRange({mdgvItem, mtxtHeader, mpnlButton})
        Me.CancelButton = mbtnClose
        AddHandler mbtnSave.Click, AddressOf subSave
    End Sub

    '定義の各項目(名称、帳票ヘッダー、プリンターを除く)
    Private Function fnc項目() As IEnumerable(Of FieldInfo)
        ' Takes the structure's public fields except the name, the report header (edited in the
        ' text box) and the printer, so those three are neither shown as rows nor rebuilt on save.
        Return GetType(mFrmMT1280.XmlData).GetFields().Where(
            Function(objField) Array.IndexOf({"Xml名称", "Xml帳票ヘッダーA", "Xmlプリンター"}, objField.Name) < 0)
    End Function

    Private Sub FrmMT1280_変更_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Found by form Name among the open forms, so the main form must be open: its file path,
        ' encoding, serializer and definition are all used here and in subSave.
        mfrmMain = CType(Application.OpenForms("mFrmMT1280"), mFrmMT1280)
        '写されていない時(F9)は定義ファイルを読む
        If mXml画面定義.Xmlタイトル Is Nothing Then
            Using srReader As New StreamReader(mfrmMain.mstrXml画面定義_File, mfrmMain.Shift_JIS)
                mXml画面定義 = CType(mfrmMain.serializer.Deserialize(srReader), mFrmMT1280.XmlData)
            End Using
        End If
        For Each objField As FieldInfo In fnc項目()
            Dim strXml As String = CStr(objField.GetValue(mXml画面定義))
            ' The eight added commas make indexes 1 to 7 always exist. For example "Dummy,品名,0010"
            ' gives name "品名", Flag 10 and zero for the rest. A field with no value shows its own
            ' name as 名称.
            Dim strItem() As String = Split(If(strXml, "Dummy," & objField.Name.Substring(3)) & ",,,,,,,,", ",")
            mdgvItem.Rows.Add(objField.Name.Substring(3), strItem(1).Trim, Val(strItem(2)), Val(strItem(3)), Val(strItem(4)),
                              Val(strItem(5)), Val(strItem(6)), Val(strItem(7)))
        Next
        mtxtHeader.Text = mXml画面定義.Xml帳票ヘッダーA
        ' In read-only (F9) mode the grid, the header and Save are all locked, so subSave cannot
        ' run.
        mdgvItem.ReadOnly = gblnRead_only
        mtxtHeader.ReadOnly = gblnRead_only
        mbtnSave.Enabled = Not gblnRead_only
    End Sub

    '定義ファイルに書き、メイン画面の定義にする
    Private Sub subSave(ByVal sender As Object, ByVal e As EventArgs)
        ' Boxed once so that every FieldInfo.SetValue in the loop changes the same copy. Setting
        ' fields of the structure variable directly would only change temporary boxes. The box is
        ' unboxed back after the loop.
        Dim objData As ValueType = mXml画面定義
        For Each dgrRow As DataGridViewRow In mdgvItem.Rows
            With dgrRow
                ' Rebuilds the string in the layout that Load splits: "Dummy", the name, six
                ' numbers zero-padded to 4, 3, 5, 3, 4 and 4 digits, then two empty fields. For
                ' example Flag 10 becomes "0010", and a non-numeric cell becomes 0 through Val.
                GetType(mFrmMT1280.XmlData).GetField("Xml" & CStr(.Cells(0).Value)).SetValue(objData,
                    "Dummy," & CStr(.Cells(1).Value) & "," & Format(Val(.Cells(2).Value), "0000") & "," & Format(Val(.Cells(3).Value), "000") & "," &
                    Format(Val(.Cells(4).Value), "00000") & "," & Format(Val(.Cells(5).Value), "000") & "," &
                    Format(Val(.Cells(6).Value), "0000") & "," & Format(Val(.Cells(7).Value), "0000") & ",,")
            End With
        Next
        mXml画面定義 = CType(objData, mFrmMT1280.XmlData)
        mXml画面定義.Xml帳票ヘッダーA = mtxtHeader.Text

        ' False overwrites the file, written in the main form's encoding. Only after the write
        ' does the main form receive the new definition and rebuild its item data.
        Using swWriter As New StreamWriter(mfrmMain.mstrXml画面定義_File, False, mfrmMain.Shift_JIS)
            mfrmMain.serializer.Serialize(swWriter, mXml画面定義)
        End Using
        mfrmMain.mXml画面定義 = mXml画面定義
        mfrmMain.subXml_to_項目Data()
        gblnSetFlag = True
        Me.Close()
    End Sub

End Class
