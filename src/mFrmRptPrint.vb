'========================================================================================
'   エラーリスト帳票 : gintPrintType 1:画面表示 2:印刷 3:PDF書出し(gobjCommDB.mstrCSV_Write_File_Name)
'========================================================================================
Imports System.Drawing.Printing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

''' <summary>
''' Turns the rows of gudtSYOHN that have mintERR &lt;&gt; 0 into pages of positioned text.
''' Depending on gintPrintType, it then shows a preview, prints, or saves a PDF. The layout is built
''' once in Shown and used by both the printing path and the PDF path.
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    '帳票の文字列(位置と大きさはポイント、A4 595×842)
    Friend Structure udtText
        ''' <summary>
        ''' sngX and sngY give the top-left corner of the text, in points.
        ''' </summary>
        Public sngX As Single
        Public sngY As Single
        Public strText As String
        Public sngSize As Single
    End Structure

    ''' <summary>
    ''' At 11.5 points per row starting from y=81, row 60 of a page sits at 81 + 59 × 11.5 = 759.5.
    ''' </summary>
    Private Const mintLine As Integer = 60          '1ページの行数
    Private Const mstrFont As String = "IPAGothic"

    ''' <summary>
    ''' Holds one inner list per page. subLayout fills it, and subPrintPage and subPDF_Write read
    ''' it.
    ''' </summary>
    Friend mlstPage As New List(Of List(Of udtText))
    ''' <summary>
    ''' The index of the next page for subPrintPage to draw. It returns to 0 after the last page, so
    ''' a preview that renders again starts over at the first page.
    ''' </summary>
    Private mintPrintPage As Integer
    Private mobjDoc As New PrintDocument
    Private mppcView As New PrintPreviewControl With {.Dock = DockStyle.Fill, .Zoom = 0.8}
    Private mbtnClose As New Button With {.Text = "閉じる", .Dock = DockStyle.Top, .Height = 32}

    Public Sub New()
        Me.Text = gHeaderTitle & " エラーリスト"
        Me.ClientSize = New Size(900, 700)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(mppcView)
        Me.Controls.Add(mbtnClose)
        AddHandler mbtnClose.Click, AddressOf subClose
        AddHandler mobjDoc.PrintPage, AddressOf subPrintPage
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Call subLayout()
        ' For any gintPrintType other than 1, 2 or 3, the layout is built but the preview gets no
        ' document.
        Select Case gintPrintType
            Case 1
                mppcView.Document = mobjDoc
            Case 2
                ' The printer is changed only when one is configured; otherwise the default
                ' printer is used.
                If gstrIniプリンター <> "" Then mobjDoc.PrinterSettings.PrinterName = gstrIniプリンター
                mobjDoc.Print()
                Me.Close()
            Case 3
                Call subPDF_Write()
                Me.Close()
        End Select
    End Sub

    Private Sub subClose(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    'エラー行のレイアウト：タイトル、列タイトル、ライン/店舗/部門/商品/商品名称/エラー内容、ページ番号
    Private Sub subLayout()
        Dim lstRow As New List(Of String())
        Dim strTitle() As String
        Dim sngWidth() As Single
        Dim intPage As Integer
        Dim intMax As Integer

        With gudt帳票ヘッダー項目Data(0)
            strTitle = {.mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5, .mstrHeaderNm6}
        End With
        sngWidth = {43, 43, 43, 90, 150, 0}
        ' Scanning starts at index 1, and the ライン column shows the array index.
        For lngI As Integer = 1 To gudtSYOHN.Length - 1
            With gudtSYOHN(lngI)
                If .mintERR <> 0 Then
                    lstRow.Add({Format(lngI, "#0"), Format(.mintTENPO, "#0"), Format(.mintBUMON, "#0"), Format(.mlngCD, "#0"), .mstrNM, .mstrErr})
                End If
            End With
        Next

        mlstPage.Clear()
        ' This is a ceiling division with a minimum of 1. For example, 0 rows gives 1 page with
        ' headers only, 60 rows gives 1 page, and 61 rows gives 2 pages.
        intMax = Math.Max(1, (lstRow.Count + mintLine - 1) \ mintLine)
        For intPage = 1 To intMax
            Dim lstText As New List(Of udtText)
            lstText.Add(New udtText With {.sngX = 30, .sngY = 30, .sngSize = 14,
                        .strText = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & " エラーリスト(" & gstrPGMID & ")"})
            lstText.Add(New udtText With {.sngX = 430, .sngY = 34, .sngSize = 9,
                        .strText = Format(Now, "yyyy/MM/dd HH:mm") & "  " & intPage & " / " & intMax})
            Dim sngX As Single = 30
            ' A skipped column does not advance sngX, so the columns after it move left. With
            ' every column shown, x is 30, 73, 116, 159, 249 and 399. With store and department
            ' skipped, x is 30, 73, 163 and 313.
            For intCol As Integer = 0 To 5
                '店舗(項目2)と部門(項目8)はCSVと同じく対象の時だけ
                If (intCol = 1 And gudt項目Data(2).intFlag <> 1) Or (intCol = 2 And gudt項目Data(8).intFlag <> 1) Then Continue For
                lstText.Add(New udtText With {.sngX = sngX, .sngY = 65, .sngSize = 9, .strText = strTitle(intCol)})
                ' Page p lists rows (p−1)×60 through min(p×60, count)−1.
                For intRow As Integer = (intPage - 1) * mintLine To Math.Min(intPage * mintLine, lstRow.Count) - 1
                    lstText.Add(New udtText With {.sngX = sngX, .sngY = 81 + (intRow Mod mintLine) * 11.5!, .sngSize = 8,
                                                  .strText = lstRow(intRow)(intCol)})
                Next
                sngX = sngX + sngWidth(intCol)
            Next
            mlstPage.Add(lstText)
        Next
        mintPrintPage = 0
    End Sub

    Private Sub subPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' Point units match the coordinates used by subLayout.
        e.Graphics.PageUnit = GraphicsUnit.Point
        For Each udtData As udtText In mlstPage(mintPrintPage)
            Using fntText As New Font(mstrFont, udtData.sngSize)
                e.Graphics.DrawString(udtData.strText, fntText, Brushes.Black, udtData.sngX, udtData.sngY)
            End Using
        Next
        mintPrintPage = mintPrintPage + 1
        e.HasMorePages = mintPrintPage < mlstPage.Count
        If Not e.HasMorePages Then mintPrintPage = 0
    End Sub

    Private Sub subPDF_Write()
        ' The resolver is set once per process. ResolveTypeface maps every family, bold or italic,
        ' to mstrFont, and GetFont reads a single fixed TTF path. ReadAllBytes throws if that file
        ' is absent.
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New clsIPAFontResolver
        Using pdfDoc As New PdfDocument
            For Each lstText As List(Of udtText) In mlstPage
                Dim pdfPage As PdfPage = pdfDoc.AddPage()
                pdfPage.Size = PdfSharp.PageSize.A4
                Using xgrPage As XGraphics = XGraphics.FromPdfPage(pdfPage)
                    For Each udtData As udtText In lstText
                        xgrPage.DrawString(udtData.strText, New XFont(mstrFont, udtData.sngSize), XBrushes.Black,
                                           udtData.sngX, udtData.sngY, XStringFormats.TopLeft)
                    Next
                End Using
            Next
            ' The PDF is saved to gobjCommDB.mstrCSV_Write_File_Name.
            pdfDoc.Save(gobjCommDB.mstrCSV_Write_File_Name)
        End Using
    End Sub

    'PDFの文字はすべてIPAゴシック(Debian fonts-ipafont-gothic)
    Private Class clsIPAFontResolver
        Implements IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(mstrFont)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

End Class
