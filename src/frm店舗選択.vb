'========================================================================================
'   店舗選択 : 会社の店舗(mintGroup_S～mintTenpo_E)にチェックを付ける
'========================================================================================
Imports System.Data.OracleClient

Namespace frm店舗選択

    Public Class mfrm店舗選択
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Each entry holds one store: its code, its name and whether it is checked.
        ''' </summary>
        Public Structure udtTENPO_SET
            Public intCd As Integer
            Public strTNM As String
            Public blnTSEL As Boolean
        End Structure

        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mcnnMate As OracleConnection
        Public mint店舗選択 As Integer
        Public mintGroup_S As Integer
        Public mintTenpo_E As Integer
        Public mstr名称 As String
        Public mblnOutFlag As Boolean
        ''' <summary>
        ''' While this is nonzero, later openings reuse mudtTENPO_SET with its checks instead of
        ''' querying again; setting it to 0 forces a reload.
        ''' </summary>
        Public mintTenpo_Max As Integer         '一覧の店舗数(初めて開くまで0)
        Public mudtTENPO_SET() As udtTENPO_SET

        Private mclbTenpo As New CheckedListBox With {.Location = New Point(8, 8), .Size = New Size(304, 340), .CheckOnClick = True}
        Private mbtnOK As New Button With {.Text = "OK", .Location = New Point(140, 356), .Size = New Size(80, 30),
                                           .DialogResult = DialogResult.OK}
        Private mbtnCancel As New Button With {.Text = "取消", .Location = New Point(232, 356), .Size = New Size(80, 30),
                                               .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Me.ClientSize = New Size(320, 394)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Controls.AddRange({mclbTenpo, mbtnOK, mbtnCancel})
            Me.AcceptButton = mbtnOK
            Me.CancelButton = mbtnCancel
        End Sub

        Private Sub mfrm店舗選択_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Me.Text = mstr名称
            ' An empty result leaves this at 0, so the next opening queries again.
            If mintTenpo_Max = 0 Then
                Dim dtbTenpo As DataTable = gobjcommDB.pfcSelect(mcnnMate,
                    "SELECT CD, NAME FROM TENPO WHERE KAISYA = :KAISYA AND CD BETWEEN :CDFROM AND :CDTO ORDER BY CD",
                    gintIni会社, mintGroup_S, mintTenpo_E)
                mintTenpo_Max = dtbTenpo.Rows.Count
                ' ReDim with an upper bound of mintTenpo_Max gives one spare entry past the last
                ' store, and a fresh load starts with every check cleared.
                ReDim mudtTENPO_SET(mintTenpo_Max)
                For intI As Integer = 0 To mintTenpo_Max - 1
                    mudtTENPO_SET(intI).intCd = CInt(dtbTenpo.Rows(intI)("CD"))
                    mudtTENPO_SET(intI).strTNM = CStr(dtbTenpo.Rows(intI)("NAME"))
                Next
            End If
            mclbTenpo.Items.Clear()
            For intI As Integer = 0 To mintTenpo_Max - 1
                ' The code is padded to five digits, so 12 shows as "00012" followed by the name;
                ' item positions match array positions, which FormClosed relies on.
                mclbTenpo.Items.Add(Format(mudtTENPO_SET(intI).intCd, "00000") & " " & mudtTENPO_SET(intI).strTNM, mudtTENPO_SET(intI).blnTSEL)
            Next
        End Sub

        Private Sub mfrm店舗選択_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            ' Only OK copies the checks back; a cancel keeps the previous selection.
            mblnOutFlag = (Me.DialogResult = DialogResult.OK)
            If Not mblnOutFlag Then Exit Sub
            For intI As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(intI).blnTSEL = mclbTenpo.GetItemChecked(intI)
            Next
        End Sub

        '全店舗のチェックを外す
        Public Sub subProc_Ｇ全解除()
            ' Only the stored state is cleared; the list on screen shows it at the next Load.
            For intI As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(intI).blnTSEL = False
            Next
        End Sub

    End Class

End Namespace
