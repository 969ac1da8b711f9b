'F9 定義確認、Shift+F9 定義変更、Shift+F5 設定
Public Class DefinitionTests

    ''' <summary>
    ''' 種別 uses column 0 for the kind line, whose value must be SYOHIN; the other three entries read
    ''' columns 1 to 3, and only 部門 is master-checked.
    ''' </summary>
    Private Shared ReadOnly gstrItem() As String = {"種別=SYOHIN,1,0,0,0,0,0", "商品=商品,1,1,0,1,1,13", "漢字=商品名,1,2,0,0,0,20", "部門=部門,1,3,1,1,0,4"}

    ''' <summary>
    ''' Finds the grid row whose first cell holds the item key; First throws if no row has that key.
    ''' </summary>
    Private Function FncRow(ByVal frmDialog As Form, ByVal strItem As String) As DataGridViewRow
        Return FncControls(Of DataGridView)(frmDialog)(0).Rows.Cast(Of DataGridViewRow)().First(Function(dgrRow) CStr(dgrRow.Cells(0).Value) = strItem)
    End Function

    <Fact>
    Public Sub F9_ShowsTheFileEntriesReadOnly()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem)
        Try
            Dim strShown As String = Nothing
            Dim blnReadOnly As Boolean
            SubAnswer(Function(frmDialog As Form)
                          strShown = String.Join(",", FncRow(frmDialog, "部門").Cells.Cast(Of DataGridViewCell)().Select(Function(dgcCell) dgcCell.Value))
                          ' Read-only means both that the grid refuses edits and that its first
                          ' button is disabled.
                          blnReadOnly = FncControls(Of DataGridView)(frmDialog)(0).ReadOnly And Not FncControls(Of Button)(frmDialog)(0).Enabled
                          frmDialog.Close()
                          Return True
                      End Function)
            SubKey(frmMain, 9)
            Assert.Equal("部門,部門,1,3,1,1,0,4", strShown)
            Assert.True(blnReadOnly)
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub ShiftF9_SavesEditsToTheFile_ScreenAndNextReadFollow()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem)
        Try
            ' Turns off the kind line and the 部門 check and moves 漢字 from column 2 to column 3
            ' before the dialog is accepted.
            SubAnswer(FncDo(Sub(frmDialog)
                                FncRow(frmDialog, "種別").Cells(2).Value = 0
                                FncRow(frmDialog, "部門").Cells(2).Value = 0
                                FncRow(frmDialog, "漢字").Cells(3).Value = 3
                            End Sub))
            SubKey(frmMain, 9, True)
            ' The saved entry pads each number to a fixed width, with flag 0000 and column 003.
            Assert.Contains("<Xml部門>Dummy,部門,0000,003,00001,001,0000,0004,,</Xml部門>", File.ReadAllText(gstrDefinitionFile, Text.Encoding.GetEncoding("Shift_JIS")))
            Assert.Equal("種別の行はありません。", frmMain.lbl種別.Text)
            ' With no kind line the file is all data; 99 sits in the unchecked 部門 column and クッキー
            ' in column 3 becomes the name, so the row passes: 1 OK and 0 NG.
            SubRead(frmMain, FncCsv("4900000000023,99,クッキー"))
            Assert.Equal({"1", "0", "クッキー"}, {frmMain.lblOK_Co.Text, frmMain.lblNG_Co.Text, gudtSYOHN(1).mstrNM})
        Finally
            SubClose(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub ShiftF5_ReadFolderUsedAtOnce_AndSavedAtClose()
        Dim frmMain As mFrmMT1280 = FncStart(gstrItem)
        ' No Try/Finally is needed because F1 below closes the form itself.
        SubAnswer(FncDo(Sub(frmDialog) FncControls(Of TextBox)(frmDialog)(0).Text = gstrWork))
        SubKey(frmMain, 5, True)
        SubAnswer(FncFile(FncCsv("SYOHIN", "4900000000023,A,10")))
        SubKey(frmMain, 11)
        ' The folder set with Shift+F5 is used by the file dialog straight away, before anything
        ' is saved.
        Assert.Equal(gstrWork, gstrDialogDir)
        SubKey(frmMain, 1)
        Assert.Contains("<XmlCSV_READ_PATH>" & gstrWork & "</XmlCSV_READ_PATH>", File.ReadAllText(Path.Combine(gstrIni, "初期設定.xml")))
        Assert.Contains("<XmlCSV_READ_PATHLast>" & gstrWork & "</XmlCSV_READ_PATHLast>", File.ReadAllText(Path.Combine(gstrIni, "初期設定.xml")))
    End Sub

End Class
