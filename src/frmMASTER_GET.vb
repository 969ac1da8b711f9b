'========================================================================================
'   マスタ検索 : マスタのコードと名称の一覧から選ぶ(14:担当者マスター)
'========================================================================================
Imports System.Data.OracleClient

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' mobjCmn, mcnnMate, mintInMaster and mintInKaisya must be set before the form is shown,
        ''' because Load reads them.
        ''' </summary>
        Public mobjCmn As clsCommDB.mclsCommDB
        Public mcnnMate As OracleConnection
        '追加条件(この画面では使わない)
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        ''' <summary>
        ''' Only 14 loads a list; any other value leaves it empty.
        ''' </summary>
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        ''' <summary>
        ''' mlngOutCD is meaningful only when mblnOutFlag is True.
        ''' </summary>
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long

        Private mlvwList As New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False,
                                               .Location = New Point(8, 8), .Size = New Size(384, 360)}
        Private mbtnOK As New Button With {.Text = "OK", .Location = New Point(220, 378), .Size = New Size(80, 30)}
        ''' <summary>
        ''' Cancel closes through its DialogResult and leaves mblnOutFlag False and mlngOutCD
        ''' untouched.
        ''' </summary>
        Private mbtnCancel As New Button With {.Text = "取消", .Location = New Point(312, 378), .Size = New Size(80, 30),
                                               .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Me.Text = "マスタ検索"
            Me.ClientSize = New Size(400, 416)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            mlvwList.Columns.Add("コード", 100)
            mlvwList.Columns.Add("名称", 260)
            Me.Controls.AddRange({mlvwList, mbtnOK, mbtnCancel})
            Me.AcceptButton = mbtnOK
            Me.CancelButton = mbtnCancel
            AddHandler mbtnOK.Click, AddressOf subOK
            AddHandler mlvwList.DoubleClick, AddressOf subOK
        End Sub

        Private Sub mfrmMASTER_GET_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim dtbList As DataTable = Nothing

            ' Cleared on every load, so a form reused and then cancelled never reports an old
            ' choice.
            mblnOutFlag = False
            Select Case mintInMaster
                Case 14
                    Me.Text = "担当者マスター"
                    dtbList = mobjCmn.pfcSelect(mcnnMate, "SELECT CD, NAME FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD", mintInKaisya)
            End Select
            ' An unsupported master leaves dtbList as Nothing, so the list stays empty.
            If dtbList Is Nothing Then Exit Sub
            For Each dtrRow As DataRow In dtbList.Rows
                ' The code is shown as plain digits so subOK can turn the item text back into a
                ' Long.
                mlvwList.Items.Add(New ListViewItem({CLng(dtrRow("CD")).ToString(), CStr(dtrRow("NAME"))}))
            Next
        End Sub

        ''' <summary>
        ''' Used by both the OK button and a double-click; with nothing selected the form stays
        ''' open, since the OK button has no DialogResult of its own.
        ''' </summary>
        Private Sub subOK(ByVal sender As Object, ByVal e As EventArgs)
            If mlvwList.SelectedItems.Count = 0 Then Exit Sub
            mlngOutCD = CLng(mlvwList.SelectedItems(0).Text)
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
