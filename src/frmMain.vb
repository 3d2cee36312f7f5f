'メイン画面：ユニットの設定,測定,グラフ表示,印刷
Public Class frmMain
    Private Const GR_MARGIN As Integer = 10         'グラフの余白(pixel)
    Private Const PC_TIMER_MSEC As Integer = 100    'msec測定時のデータ取込間隔(ms)
    Private Const BUF_SIZE As Byte = 255            '一度に取り込むデータ数の最大

    Private mMeasSet As MeasSetting     '測定設定
    Friend mUnit As MeasUnitData        'ユニットの状態とデータ
    Private mUnitId As Short            'ユニットID
    Private mCursor As Integer = -1     'カーソル位置（データ番号,-1:なし）

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        cmbTmUnit.SelectedIndex = 0
        cmbType.SelectedIndex = 0
        cmbXAxis.SelectedIndex = 0
        DrawGraph()
    End Sub

    '測定開始
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Dim sts As Short

        '設定の取込
        mMeasSet.tmflg = (cmbTmUnit.SelectedIndex = 0)
        ' sec mode is True when the first time-unit entry is selected, and resistance type is True
        ' when the second type entry is selected; these are later read as mMeasSet.tmflg and
        ' mMeasSet.measType.
        mMeasSet.tmInterval = CInt(numInterval.Value)
        mMeasSet.measType = (cmbType.SelectedIndex = 1)
        mMeasSet.averflg = chkAver.Checked
        mMeasSet.averNum = CInt(numAverNum.Value)
        mUnitId = CShort(numID.Value)

        ' A nonzero status aborts before any measurement state changes, so the previous graph,
        ' data and buttons stay as they were.
        sts = Tusbs01pt_Device_Open(mUnitId)
        If sts <> 0 Then
            MessageBox.Show("ユニットをオープンできませんでした。(" & sts & ")", Text)
            Exit Sub
        End If

        '測定全体の状態（間隔はmsec）
        gMeasMainData.tmflg = mMeasSet.tmflg
        ' Intervals are kept in milliseconds: in sec mode 1 becomes 1000 ms, while in msec mode 20
        ' stays 20 ms.
        gMeasMainData.tmInterval = If(mMeasSet.tmflg, mMeasSet.tmInterval * 1000, mMeasSet.tmInterval)
        gMeasMainData.measType = mMeasSet.measType
        gMeasMainData.averflg = mMeasSet.averflg
        gMeasMainData.averNum = mMeasSet.averNum
        gMeasMainData.MeasStartDate = Now
        gMeasMainData.DataCounter = 0
        gMeasMainData.Measflg = True

        'ユニットのデータをクリア
        mUnit = New MeasUnitData
        mUnit.vbuf = New ArrayList
        mUnit.msetting.measflg = True
        mUnit.msetting.connectflg = 1
        mCursor = -1
        DrawGraph()
        ShowLabels()

        'sec:PCのタイマーで1件ずつ, msec:ユニットの内蔵タイマーで測定しPCのタイマーで取込
        If mMeasSet.tmflg Then
            tmrMeas.Interval = gMeasMainData.tmInterval
        Else
            ' In msec mode the PC timer only polls every 100 ms; the sampling interval goes to
            ' Tusbs01pt_Start_Sample instead.
            tmrMeas.Interval = PC_TIMER_MSEC
            sts = Tusbs01pt_Start_Sample(mUnitId, CShort(mMeasSet.tmInterval))
        End If
        gMeasMainData.PCSetTimer = tmrMeas.Interval
        ' The buttons are switched before the status check so that MeasError, through StopMeas,
        ' leaves them in the stopped state; in sec mode sts still holds the successful open status
        ' here.
        btnStart.Enabled = False
        btnStop.Enabled = True
        If sts <> 0 Then
            MeasError(sts)
        Else
            tmrMeas.Start()
        End If
    End Sub

    '測定停止
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        StopMeas()
    End Sub

    ''' <summary>
    ''' Stopping the timer before closing the device prevents another tick from reading a closed
    ''' unit; MeasError also ends here.
    ''' </summary>
    Private Sub StopMeas()
        tmrMeas.Stop()
        Tusbs01pt_Device_Close(mUnitId)
        mUnit.msetting.measflg = False
        mUnit.msetting.connectflg = 0
        gMeasMainData.Measflg = False
        btnStart.Enabled = True
        btnStop.Enabled = False
    End Sub

    '測定中のエラー
    Private Sub MeasError(ByVal sts As Short)
        ' errflg stays set after the stop until the next start replaces mUnit.
        mUnit.errflg = True
        StopMeas()
        MessageBox.Show("測定エラーのため停止しました。(" & sts & ")", Text)
    End Sub

    'データの取込
    Private Sub tmrMeas_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrMeas.Tick
        Dim sts As Short
        Dim dat(BUF_SIZE - 1) As Double, serNum(BUF_SIZE - 1) As Byte
        ' size starts at 1 so that sec mode, which fills only dat(0), adds exactly one value in
        ' the loop below.
        Dim size As Byte = 1
        Dim sType As Byte = If(mMeasSet.measType, 1, 0)    '0:Pt100,1:抵抗値

        If mMeasSet.tmflg Then
            sts = Tusbs01pt_Single_Sample(mUnitId, dat(0), mUnit.msetting.connectflg, sType)
        Else
            size = BUF_SIZE
            ' The arrays are passed by their first element, and the loop below then uses size as
            ' the number of values to add.
            sts = Tusbs01pt_Get_Datas(mUnitId, dat(0), serNum(0), size, mUnit.msetting.connectflg, sType)
        End If
        If sts <> 0 Then
            MeasError(sts)
            Exit Sub
        End If
        ' A poll with no new samples skips the redraw.
        If size = 0 Then Exit Sub

        For i As Integer = 0 To size - 1
            AddData(dat(i))
        Next
        DrawGraph()
        ShowLabels()
    End Sub

    'データの追加（平均化する時はaverNum件の平均で1点）
    Private Sub AddData(ByVal v As Double)
        ' DataCounter counts every raw sample, so with averaging it runs averNum times faster than
        ' datnum.
        gMeasMainData.DataCounter += 1
        If mMeasSet.averflg Then
            mUnit.averageData.dCnt += 1
            mUnit.averageData.dSum += v
            ' Samples accumulate until averNum are collected; for example, with averNum 2, samples
            ' 100 and 110 give 210 / 2 = 105 as one point, and a new AverDataCounter restarts the
            ' sum.
            If mUnit.averageData.dCnt < mMeasSet.averNum Then Exit Sub
            v = mUnit.averageData.dSum / mUnit.averageData.dCnt
            mUnit.averageData = New AverDataCounter
        End If

        mUnit.vbuf.Add(CSng(v))
        ' The first point sets both vmax and vmin, so no sentinel value is needed.
        If mUnit.datnum = 0 OrElse v > mUnit.vmax Then mUnit.vmax = CSng(v)
        If mUnit.datnum = 0 OrElse v < mUnit.vmin Then mUnit.vmin = CSng(v)
        mUnit.datnum += 1
    End Sub

    'データ番号のグラフ上のX座標
    Private Function XPos(ByVal i As Integer) As Single
        ' Points are spread evenly over the inner width, and Math.Max keeps the divisor at least 1
        ' for zero or one point; for example, with an inner width of 760 and 3 points the step is
        ' 380, so XPos(2) = 10 + 760 = 770.
        Return GR_MARGIN + i * CSng(picGraph.ClientSize.Width - 2 * GR_MARGIN) / Math.Max(mUnit.datnum - 1, 1)
    End Function

    'グラフの描画（枠,データの線,カーソル）
    Private Sub DrawGraph()
        Dim w As Integer = picGraph.ClientSize.Width, h As Integer = picGraph.ClientSize.Height
        Dim bmp As New Bitmap(w, h)
        ' With no data the upper bound is -1, which gives an empty array and no line.
        Dim pts(mUnit.datnum - 1) As PointF
        Dim range As Single = mUnit.vmax - mUnit.vmin
        Dim old As Image = picGraph.Image

        ' A zero range, from no data or all-equal values, is set to 1 to avoid dividing by zero;
        ' the points then lie on the bottom edge.
        If range = 0 Then range = 1
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.DrawRectangle(Pens.Black, GR_MARGIN, GR_MARGIN, w - 2 * GR_MARGIN, h - 2 * GR_MARGIN)
            For i As Integer = 0 To mUnit.datnum - 1
                ' Y is inverted so that vmin maps to h - GR_MARGIN and vmax to GR_MARGIN.
                pts(i) = New PointF(XPos(i), h - GR_MARGIN - (CSng(mUnit.vbuf(i)) - mUnit.vmin) / range * (h - 2 * GR_MARGIN))
            Next
            ' DrawLines needs at least two points.
            If mUnit.datnum > 1 Then g.DrawLines(Pens.Blue, pts)
            If mCursor >= 0 Then g.DrawLine(Pens.Red, XPos(mCursor), GR_MARGIN, XPos(mCursor), h - GR_MARGIN)
        End Using
        picGraph.Image = bmp
        ' The old bitmap is disposed only after the new one is assigned, so the PictureBox never
        ' shows a disposed image.
        If old IsNot Nothing Then old.Dispose()
    End Sub

    'データのX軸の値（データ番号,または開始日時と間隔からの時間）
    Private Function XText(ByVal i As Integer) As String
        ' Time is counted from the start: point i ends after (i+1) × n intervals, where n is
        ' averNum when each point averages averNum samples; for example, at 1000 ms, i = 2 gives
        ' start + 3000 ms.
        If grXAxisflg = 0 Then Return CStr(i + 1)
        Dim n As Integer = If(mMeasSet.averflg, mMeasSet.averNum, 1)
        Return gMeasMainData.MeasStartDate.AddMilliseconds(CDbl(i + 1) * n * gMeasMainData.tmInterval).ToString(If(mMeasSet.tmflg, "HH:mm:ss", "HH:mm:ss.fff"))
    End Function

    'X軸タイトル,先頭と最後のデータ,カーソル位置の表示
    Private Sub ShowLabels()
        ' Labels are cleared first so that none remain when there is no data.
        lblXTitle.Text = If(grXAxisflg = 0, "データ番号", "時間")
        lblDataFirst.Text = ""
        lblDataLast.Text = ""
        lblDataCursor.Text = ""
        If mUnit.datnum = 0 Then Exit Sub
        lblDataFirst.Text = XText(0)
        lblDataLast.Text = XText(mUnit.datnum - 1)
        If mCursor >= 0 Then
            lblDataCursor.Text = XText(mCursor) & " : " & CSng(mUnit.vbuf(mCursor)).ToString("0.00") & If(gMeasMainData.measType, "Ω", "℃")
        End If
    End Sub

    'X軸の切替
    Private Sub cmbXAxis_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbXAxis.SelectedIndexChanged
        ' Only the labels change, because the X positions of the graph do not depend on the axis
        ' choice.
        grXAxisflg = cmbXAxis.SelectedIndex
        ShowLabels()
    End Sub

    'グラフのクリックでカーソル位置を設定
    Private Sub picGraph_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picGraph.MouseClick
        If mUnit.datnum = 0 Then Exit Sub
        ' The click is converted to the nearest point index by dividing by the point spacing and
        ' rounding with CInt, and the next line clamps the result to a valid index.
        mCursor = CInt((e.X - GR_MARGIN) / (XPos(1) - XPos(0)))
        mCursor = Math.Max(0, Math.Min(mUnit.datnum - 1, mCursor))
        DrawGraph()
        ShowLabels()
    End Sub

    '印刷（ページ設定のOKで印刷）
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        ' The current bitmap and its width/height ratio are handed over before the page setup
        ' runs.
        PrintSetGraphImage(picGraph.Image, CSng(picGraph.Image.Width / picGraph.Image.Height))
        PrintSetting(dlgPageSetup, docPrint, dlgPrintPreview)
    End Sub

    '印刷ページ（用紙の幅と高さを1/100インチからmmに）
    Private Sub docPrint_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles docPrint.PrintPage
        Dim sz As Printing.PaperSize = e.PageSettings.PaperSize

        ' PaperSize is in hundredths of an inch, so ×0.254 gives mm, with the sides swapped for
        ' landscape; for example, an A4 height of 1169 gives a width of about 297 mm.
        mPrPaperW = CSng(If(e.PageSettings.Landscape, sz.Height, sz.Width) * 0.254)
        mPrPaperH = CSng(If(e.PageSettings.Landscape, sz.Width, sz.Height) * 0.254)
        PrintMeasGraph(e)
    End Sub
End Class
