'========================================================================================
'   設定 : CSV読込・書出しフォルダー(前回のフォルダーを使うか)、PDFフォルダー、プリンター
'          この実行中に使い、終了時に初期設定XMLへ保存する
'========================================================================================
Imports System.Drawing.Printing

''' <summary>
''' Dialog editing the CSV read and write folders with their "last folder" flags, the PDF folder and
''' the printer. Values are loaded from the global settings and written back only when the dialog
''' closes with OK.
''' </summary>
Public Class FrmMT1280_設定
    Inherits System.Windows.Forms.Form

    Private mtxtCSV_READ As New TextBox
    Private mchkCSV_READ_Last As New CheckBox With {.Text = "前回のフォルダー"}
    Private mtxtCSV_WRITE As New TextBox
    Private mchkCSV_WRITE_Last As New CheckBox With {.Text = "前回のフォルダー"}
    Private mtxtPDF As New TextBox
    Private mcboPrinter As New ComboBox
    Private mbtnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private mbtnCancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Dim intY As Integer = 12

        Me.Text = "設定"
        Me.ClientSize = New Size(560, 250)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Each row is the label text, its editor control and an optional checkbox. Rows are laid
        ' out 40 pixels apart from y=12, so after the four rows intY is 172 and the buttons sit at
        ' y=184.
        For Each objRow As Object() In {New Object() {"CSV読込フォルダー", mtxtCSV_READ, mchkCSV_READ_Last},
                                        New Object() {"CSV書出しフォルダー", mtxtCSV_WRITE, mchkCSV_WRITE_Last},
                                        New Object() {"PDFフォルダー", mtxtPDF, Nothing},
                                        New Object() {"プリンター", mcboPrinter, Nothing}}
            Me.Controls.Add(New Label With {.Text = CStr(objRow(0)), .Location = New Point(12, intY + 4), .Size = New Size(130, 20)})
            CType(objRow(1), Control).SetBounds(146, intY, 260, 24)
            Me.Controls.Add(CType(objRow(1), Control))
            If objRow(2) IsNot Nothing Then
                CType(objRow(2), Control).SetBounds(414, intY, 140, 24)
                Me.Controls.Add(CType(objRow(2), Control))
            End If
            intY = intY + 40
        Next
        mbtnOK.SetBounds(360, intY + 12, 90, 30)
        mbtnCancel.SetBounds(460, intY + 12, 90, 30)
        Me.Controls.AddRange({mbtnOK, mbtnCancel})
        Me.AcceptButton = mbtnOK
        Me.CancelButton = mbtnCancel
    End Sub

    Private Sub FrmMT1280_設定_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        mtxtCSV_READ.Text = gstrIniCSV_READ_PATH
        ' A flag shows as checked only when it is 1; any other value shows unchecked.
        mchkCSV_READ_Last.Checked = (gintIniCSV_READ_Last = 1)
        mtxtCSV_WRITE.Text = gstrIniCSV_WRITE_PATH
        mchkCSV_WRITE_Last.Checked = (gintIniCSV_WRITE_Last = 1)
        mtxtPDF.Text = gstrIniPDF_PATH
        ' Fills the list with installed printers. Setting Text afterwards keeps a saved printer
        ' name visible even if it is not in the list.
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            mcboPrinter.Items.Add(strPrinter)
        Next
        mcboPrinter.Text = gstrIniプリンター
    End Sub

    Private Sub FrmMT1280_設定_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Cancel, Esc and the close box leave DialogResult other than OK, so the globals and XML
        ' values stay unchanged.
        If Me.DialogResult <> DialogResult.OK Then Exit Sub
        gstrIniCSV_READ_PATH = mtxtCSV_READ.Text
        ' A checkbox is stored back as 1 or 0.
        gintIniCSV_READ_Last = If(mchkCSV_READ_Last.Checked, 1, 0)
        gstrIniCSV_WRITE_PATH = mtxtCSV_WRITE.Text
        gintIniCSV_WRITE_Last = If(mchkCSV_WRITE_Last.Checked, 1, 0)
        gstrIniPDF_PATH = mtxtPDF.Text
        gstrIniプリンター = mcboPrinter.Text
        ' Also copied into the shared initial-settings structure, so the end-of-run save writes
        ' these values to the XML. The flags are stored there as the text "1" or "0".
        With gobjCommDB.Xml初期設定
            .XmlCSV_READ_PATH = gstrIniCSV_READ_PATH
            .XmlCSV_READ_Last = CStr(gintIniCSV_READ_Last)
            .XmlCSV_WRITE_PATH = gstrIniCSV_WRITE_PATH
            .XmlCSV_WRITE_Last = CStr(gintIniCSV_WRITE_Last)
            .XmlPDF_PATH = gstrIniPDF_PATH
            .Xmlプリンター = gstrIniプリンター
        End With
    End Sub

End Class
