'========================================================================================
'   ヘッダーパネル : 0 タイトル 1 名称 2 バージョン 3～9 店舗、端末、担当者
'========================================================================================
Namespace cntHeadPanel

    Public Class cntHeadPanel
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Entry numbers follow the header layout; the labels only change when mcntHP_Disp is
        ''' called.
        ''' </summary>
        Public mcntHP_NAME(9) As String

        Private mlblName(9) As Label
        '各項目の位置と幅
        Private Shared ReadOnly mintX() As Integer = {8, 420, 860, 420, 500, 570, 650, 720, 790, 860}
        ''' <summary>
        ''' mintX, mintY and mintW share one index: entries 0 to 2 sit on the top row at y 14, and 3
        ''' to 9 sit on the second row at y 52.
        ''' </summary>
        Private Shared ReadOnly mintY() As Integer = {14, 14, 14, 52, 52, 52, 52, 52, 52, 52}
        Private Shared ReadOnly mintW() As Integer = {400, 430, 144, 80, 64, 80, 64, 70, 64, 144}

        Public Sub New()
            Me.Size = New Size(1012, 96)
            Me.BackColor = Color.FromArgb(0, 64, 128)
            For intI As Integer = 0 To 9
                ' Entry 0, the title, is 36 high in bold 18-point; every other entry is 26 high in
                ' regular 12-point.
                mlblName(intI) = New Label With {.Location = New Point(mintX(intI), mintY(intI)), .AutoSize = False,
                    .Size = New Size(mintW(intI), If(intI = 0, 36, 26)), .ForeColor = Color.White,
                    .Font = New Font("MS UI Gothic", If(intI = 0, 18.0!, 12.0!), If(intI = 0, FontStyle.Bold, FontStyle.Regular))}
                Me.Controls.Add(mlblName(intI))
            Next
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub

    End Class

End Namespace
