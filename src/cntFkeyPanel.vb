'========================================================================================
'   ファンクションキーパネル : F1～F12(Shiftで13～24)のボタン、メッセージ、プログレスバー
'========================================================================================
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Raised with a key number from 1 to 24, and only when that key is enabled in
        ''' mcntFPblnF_FUNC.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>
        ''' True is sent on mouse enter and False on leave, with the button number already shifted
        ''' to the current page, e.g. 2 becomes 14 on page 2.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ''' <summary>
        ''' These arrays hold entries 0 to 24, indexed by key number; the display only reads 1 to
        ''' 24, while mcntFP_Init resets all 25.
        ''' </summary>
        Public mcntFPblnF_FUNC(24) As Boolean       'キー有効
        Public mcntFPstrL_NAME(24) As String        'キー名
        Public mcntFPstrB_NAME(24) As String        'ボタン名
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer          '0:最大値 1:現在値

        ''' <summary>
        ''' Only entries 1 to 12 are created; the same twelve buttons show whichever page is
        ''' current.
        ''' </summary>
        Private mbtnFkey(12) As Button
        Private mlblMsg As New Label With {.Location = New Point(6, 72), .Size = New Size(690, 22), .ForeColor = Color.Blue,
                                            .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Private mpbrBar As New ProgressBar With {.Location = New Point(704, 72), .Size = New Size(298, 22)}
        ''' <summary>
        ''' Set only by cntsubFP_Disp mode 1 or 2, and read by fncKey to map a button to its key.
        ''' </summary>
        Private mintPage As Integer = 1             '1:F1～F12 2:Shift

        Public Sub New()
            Me.Size = New Size(1012, 100)
            Me.BackColor = Color.Gainsboro
            For intI As Integer = 1 To 12
                ' Buttons sit 82 pixels apart with an extra 8 after every fourth, so button 5
                ' lands at x = 6 + 4*82 + 1*8 = 342; Tag keeps the button number 1 to 12 for the
                ' handlers.
                mbtnFkey(intI) = New Button With {.Tag = intI, .Size = New Size(78, 62), .TabStop = False,
                                                  .Location = New Point(6 + (intI - 1) * 82 + ((intI - 1) \ 4) * 8, 4)}
                AddHandler mbtnFkey(intI).Click, AddressOf subButton_Click
                AddHandler mbtnFkey(intI).MouseEnter, AddressOf subButton_MouseEnter
                AddHandler mbtnFkey(intI).MouseLeave, AddressOf subButton_MouseLeave
                Me.Controls.Add(mbtnFkey(intI))
            Next
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbrBar)
        End Sub

        ''' <summary>
        ''' Only the public settings are reset; the buttons, message and bar keep their old look
        ''' until cntsubFP_Disp is called.
        ''' </summary>
        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPblnF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        '表示 1:F1～F12 2:Shift+F1～F12 5:メッセージ 6:プログレスバー
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            ' Callers fill the public fields first, then call this with the mode to show; any
            ' other mode does nothing.
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For intI As Integer = 1 To 12
                        Dim intKey As Integer = fncKey(intI)
                        mbtnFkey(intI).Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                        mbtnFkey(intI).Enabled = mcntFPblnF_FUNC(intKey)
                        ' A disabled key always gets the plain Control background, whatever color
                        ' was set for it.
                        mbtnFkey(intI).BackColor = If(mcntFPblnF_FUNC(intKey), mcntFPcolBColor(intKey), SystemColors.Control)
                        mbtnFkey(intI).ForeColor = mcntFPcolFColor(intKey)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' Maximum is set before Value and negatives become 0, so with a maximum of 100
                    ' and a current value of 150 the bar shows 100.
                    mpbrBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpbrBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbrBar.Maximum)
            End Select
        End Sub

        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            ' Keys 13 to 24 fold onto buttons 1 to 12, e.g. 14 gives button 2, whichever page is
            ' shown; it expects keys 1 to 24.
            mbtnFkey((intKey - 1) Mod 12 + 1).Focus()
        End Sub

        'キー番号(1～12)を表示中のページのキーにして、有効ならcntFkey_Downを起こす
        Public Sub cntFkey_Down_Chk(ByVal intI As Integer)
            ' Numbers up to 12 are shifted by the current page (3 on page 2 gives 15); larger
            ' numbers are taken as key numbers as they are.
            Dim intKey As Integer = If(intI <= 12, fncKey(intI), intI)
            ' AndAlso keeps keys above 24 from indexing past the array.
            If intKey <= 24 AndAlso mcntFPblnF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        Private Function fncKey(ByVal intI As Integer) As Integer
            ' Page 1 leaves the number unchanged; page 2 adds 12.
            Return intI + (mintPage - 1) * 12
        End Function

        Private Sub subButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Clicks take the same route as keyboard input, so the enable check applies to both.
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub

        Private Sub subButton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, fncKey(CInt(CType(sender, Button).Tag)))
        End Sub

        Private Sub subButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, fncKey(CInt(CType(sender, Button).Tag)))
        End Sub

    End Class

End Namespace
