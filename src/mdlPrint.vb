' Draws one printed page for a measurement: the current date and time, a title, the settings held
' in gMeasMainData, and a stored graph image scaled to the paper width with axis and cursor labels
' copied from frmMain. PrintSetGraphImage must supply the image and its width-to-height ratio, and
' mPrPaperW must be set, before PrintMeasGraph runs. PrintMeasGraph stores the page's Graphics in
' mGr and switches it to millimetres, and every helper draws through mGr in that unit.
' PrintSetting shows a page setup dialog and starts printing only when the user confirms.
Imports System.Windows.Forms.DataVisualization.Charting   ' ←グラフ利用

Module mdlPrint
    '印刷フォント設定
    Public gPrFont8R As New Font(PR_CHARTYPE, 8, FontStyle.Regular)
    Public gPrFont9R As New Font(PR_CHARTYPE, 9, FontStyle.Regular)
    Public gPrFont10R As New Font(PR_CHARTYPE, 10, FontStyle.Regular)
    Public gPrFont12R As New Font(PR_CHARTYPE, 12, FontStyle.Regular)

    ''' <summary>
    ''' Valid only while PrintMeasGraph runs, because it is replaced with each page's Graphics.
    ''' </summary>
    Private mGr As Drawing.Graphics
    Private mGrImage As Image
    Public Const PR_CHARTYPE As String = "ＭＳ 明朝"

    ''' <summary>
    ''' Read in millimetres, since the page unit is switched to millimetres; used to right-align the
    ''' date and to size and centre the graph.
    ''' </summary>
    Public mPrPaperW As Single   '用紙幅
    Public mPrPaperH As Single   '用紙高さ
    ''' <summary>
    ''' Width-to-height ratio of the printed graph: GrHeight = GrWidth / mPageMult, so 158 mm wide
    ''' with a ratio of 2 gives 79 mm high.
    ''' </summary>
    Public mPageMult As Single        'ページ内倍率

    '印刷するグラフのセット
    Public Sub PrintSetGraphImage(ByVal img As Image, ByVal multSize As Single)
        mGrImage = img
        mPageMult = multSize
    End Sub

    '測定グラフの印刷
    Public Sub PrintMeasGraph(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        mGr = e.Graphics
        ' Every fixed coordinate used by the helpers (105, 70, 60 and so on) is therefore in
        ' millimetres.
        mGr.PageUnit = Drawing.GraphicsUnit.Millimeter

        '印刷日時
        PrintNowDateString()
        'タイトル
        PrTitle("----- Pt100温度測定ユニット -----")
        '測定セット
        PrMeasSetting()
        'データグラフの描画
        PrintDataGraph()
    End Sub

    '印刷の実行
    Public Function PrintSetting(ByVal objSetup As PageSetupDialog, ByVal objDoc As System.Drawing.Printing.PrintDocument, ByVal objPreview As System.Windows.Forms.PrintPreviewDialog) As Boolean
        ' Stays False when the dialog is cancelled or any step throws; becomes True only after
        ' Print returns.
        PrintSetting = False
        Try
            ' Seeds the dialog with the document's current settings; they are copied back only on
            ' OK.
            objSetup.PageSettings = objDoc.DefaultPageSettings

            If objSetup.ShowDialog() = DialogResult.OK Then
                objDoc.DefaultPageSettings = objSetup.PageSettings
                objPreview.Document = objDoc
                objDoc.Print()
                PrintSetting = True
            End If
        Catch ex As Exception
            ' Errors are shown to the user rather than passed to the caller.
            MessageBox.Show(ex.Message)
        End Try
    End Function

    '印刷日時の取込
    Private Sub PrintNowDateString()
        Dim brush As New SolidBrush(Color.Black)
        Dim pointX As Integer, pointY As Integer
        Dim strFmt As New StringFormat
        Dim sz As SizeF
        Dim strPrint As String

        strPrint = Now().ToString("G")
        'サイズを計算
        sz = mGr.MeasureString(strPrint, gPrFont9R, 300, strFmt)
        ' Starts the date 50 mm left of the right edge, e.g. x = 160 on a 210 mm page.
        pointX = CInt(mPrPaperW - 50)
        pointY = 5
        mGr.DrawString(strPrint, gPrFont9R, brush, pointX, pointY)

        brush.Dispose()
        strFmt.Dispose()
    End Sub

    'タイトルの表示
    Private Sub PrTitle(ByVal title As String)
        Dim brush As New SolidBrush(Color.Black)
        Dim pointX As Integer, pointY As Integer
        Dim strFmt As New StringFormat
        Dim sz As SizeF

        'サイズを計算
        sz = mGr.MeasureString(title, gPrFont12R, 300, strFmt)
        pointX = 105
        pointY = 10
        mGr.DrawString(title, gPrFont12R, brush, pointX, pointY)

        brush.Dispose()
        strFmt.Dispose()
    End Sub


    '測定条件
    Private Sub PrMeasSetting()
        Dim pointY As Integer
        ' distNum is the heading's top in mm; pointX2 is the column where values start.
        Dim dist As Integer, distNum As Integer = 25
        Dim pointX1 As Integer, pointX2 As Integer = 100    '条件の項目のポイント,設定値のポイント

        Dim brush As New SolidBrush(Color.Black)
        Dim strFmt As New StringFormat
        Dim strPrint As String                              '文字列
        Dim sz As SizeF                                     'サイズ
        Dim hh As Integer

        pointX1 = 70

        '設定内容見出し
        strPrint = "＜取込設定＞"
        sz = mGr.MeasureString(strPrint, gPrFont10R, 300, strFmt)
        ' Row pitch for all following rows: heading text height plus 2 mm.
        hh = CInt(sz.Height + 2)
        dist = CInt(sz.Width + 10)

        mGr.DrawString(strPrint, gPrFont10R, brush, pointX1, distNum)

        '測定開始日付
        pointY = distNum + hh
        mGr.DrawString("測定日", gPrFont10R, brush, pointX1, pointY)
        strPrint = gMeasMainData.MeasStartDate.ToString("G")
        mGr.DrawString(strPrint, gPrFont10R, brush, pointX2, pointY)

        '測定間隔
        pointY = pointY + hh
        mGr.DrawString("測定間隔", gPrFont10R, brush, pointX1, pointY)
        If gMeasMainData.tmflg = True Then
            ' tmInterval is divided by 1000 with integer division here, so 1500 prints as "1
            ' (sec)".
            strPrint = gMeasMainData.tmInterval \ 1000 & " (sec)"
        Else
            strPrint = gMeasMainData.tmInterval & " (msec)"
        End If
        mGr.DrawString(strPrint, gPrFont10R, brush, pointX2, pointY)

        '測定種類
        pointY = pointY + hh
        mGr.DrawString("種類", gPrFont10R, brush, pointX1, pointY)
        If gMeasMainData.measType = True Then
            strPrint = "抵抗値"
        Else
            strPrint = "Pt100"
        End If
        mGr.DrawString(strPrint, gPrFont10R, brush, pointX2, pointY)

        '平均化
        pointY = pointY + hh
        mGr.DrawString("平均化", gPrFont10R, brush, pointX1, pointY)
        If gMeasMainData.averflg = True Then
            strPrint = "有り"
        Else
            strPrint = "無し"
        End If
        mGr.DrawString(strPrint, gPrFont10R, brush, pointX2, pointY)

        brush.Dispose()
        strFmt.Dispose()
    End Sub

    'データグラフの描画
    Private Sub PrintDataGraph()
        Dim GrWidth As Integer                              'グラフ幅
        Dim GrHeight As Integer                             'グラフ高さ
        Dim xx As Integer, yy As Integer
        Dim DisPointY As Integer = 60                       'グラフのY軸の位置

        ' Graph width is 75% of the paper and it is centred: 210 mm gives CInt(157.5) = 158, so xx
        ' = (210 - 158) \ 2 = 26.
        GrWidth = CInt(mPrPaperW * 0.75)
        GrHeight = CInt(GrWidth / mPageMult)

        xx = CInt((mPrPaperW - GrWidth) \ 2)
        yy = DisPointY

        'グラフイメージの描画
        mGr.DrawImage(mGrImage, xx, yy, GrWidth, GrHeight)

        '測定時間
        PrintMeasTime(xx, yy, GrWidth, GrHeight)
    End Sub

    '印刷グラフ内にx軸,y軸つタイトル,測定時間を描画
    Private Sub PrintMeasTime(ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        Dim brush As New SolidBrush(Color.Black)
        Dim strYTitle As String = "", StrPrint As String

        Dim pointX As Integer, pointY As Integer

        'Y軸タイトル
        If gMeasMainData.measType = True Then
            strYTitle = "Ω"
        Else
            strYTitle = "℃"
        End If
        pointX = xx + 1
        pointY = yy + 1
        mGr.DrawString(strYTitle, gPrFont10R, brush, pointX, pointY)

        'x軸タイトル
        pointY = yy + hh + 1
        pointX = xx + (ww - 50) \ 2 - 10
        ' Label texts are taken from frmMain as they stand when printing, so the printout matches
        ' the screen.
        StrPrint = frmMain.lblXTitle.Text
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX, pointY)

        'データ先頭のポイント
        pointX = 50
        StrPrint = "<<"
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX, pointY)
        pointX = 55
        StrPrint = frmMain.lblDataFirst.Text
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX, pointY)

        'データ最後のポイント
        pointX = 210
        StrPrint = ">>"
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX, pointY)
        StrPrint = frmMain.lblDataLast.Text
        StrPrint = StrPrint.Trim
        Dim shiftX As Integer
        ' When grXAxisflg is 0 the last label moves a fixed 20 mm left; otherwise half its length,
        ' rounded up to even, times 4 mm: length 8 gives 4, then 16, so x = 194; length 10 gives
        ' 5, then 6, then 24, so x = 186.
        If grXAxisflg = 0 Then
            pointX = pointX - 20
        Else
            shiftX = StrPrint.Length \ 2
            If shiftX Mod 2 <> 0 Then shiftX = shiftX + 1
            shiftX = (shiftX * 4)
            pointX = pointX - shiftX
        End If
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX, pointY)

        'カーソル位置
        pointX = 232
        ' The cursor caption sits 15 mm above the graph's bottom, and its value is drawn 5 mm
        ' lower and 2 mm further right.
        pointY = yy + hh - 15
        StrPrint = "[カーソル位置]"
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX, pointY)
        Dim pointY2 As Integer = pointY + 5
        StrPrint = frmMain.lblDataCursor.Text
        mGr.DrawString(StrPrint, gPrFont10R, brush, pointX + 2, pointY2)
    End Sub

End Module
