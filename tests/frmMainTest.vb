'frmMain の既定のインスタンス（mdlPrint が読むもの）で,測定ユニットのスタブとテストが書くセンサーファイルを使うテスト
Public Class frmMainTest
    ''' <summary>
    ''' All tests share this one form, so StartMeas sets every control again before each start.
    ''' </summary>
    Private ReadOnly frm As UnitPT.frmMain = UnitPT.My.Forms.frmMain

    'センサーファイル（抵抗値 Ω）を書き,設定して測定開始
    Private Sub StartMeas(ByVal ohms As String, ByVal tmUnit As Integer, ByVal interval As Integer, ByVal type As Integer, ByVal averNum As Integer)
        Dim path As String = IO.Path.GetTempFileName()
        ' Each space-separated value becomes one line of the file, and TUSBSPT_INPUT tells the
        ' stub which file to read.
        IO.File.WriteAllText(path, ohms.Replace(" ", vbLf))
        Environment.SetEnvironmentVariable("TUSBSPT_INPUT", path)
        frm.Show()
        ' The axis is reset because an earlier test may have left it on time.
        frm.cmbXAxis.SelectedIndex = 0
        frm.cmbTmUnit.SelectedIndex = tmUnit
        frm.numInterval.Value = interval
        frm.cmbType.SelectedIndex = type
        frm.chkAver.Checked = averNum > 1
        frm.numAverNum.Value = averNum
        frm.btnStart.PerformClick()
    End Sub

    '点の数がn以上になるまで待って停止
    Private Sub WaitAndStop(ByVal n As Integer)
        ' The 10-second limit makes a stalled measurement fail at the assert below instead of
        ' hanging.
        Dim limit As Date = Now.AddSeconds(10)
        While frm.mUnit.datnum < n AndAlso Now < limit
            ' DoEvents pumps messages so that the WinForms timer can tick on this thread.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        frm.btnStop.PerformClick()
        Assert.False(UnitPT.gMeasMainData.Measflg)
        Assert.True(frm.mUnit.datnum >= n)
    End Sub

    Private Sub AssertPoints(ByVal ParamArray expected() As Single)
        For i As Integer = 0 To expected.Length - 1
            ' The comparison uses a precision of 2 decimal places.
            Assert.Equal(expected(i), CSng(frm.mUnit.vbuf(i)), 2)
        Next
    End Sub

    'この後に開くダイアログ（MessageBox等）のタイトルを記録して閉じる
    Private Function CloseDialogLater() As List(Of String)
        ' The list is returned at once and filled later, when the timer fires inside the modal
        ' loop of a dialog; the timer keeps running until it has closed at least one form.
        Dim titles As New List(Of String)
        Dim closer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    ' ToArray copies the forms first because closing them changes
                                    ' OpenForms.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot frm).ToArray()
                                        titles.Add(f.Text)
                                        f.Close()
                                    Next
                                    closer.Enabled = titles.Count = 0
                                End Sub
        Return titles
    End Function

    <Fact>
    Public Sub SecModeMeasuresPt100AndShowsLabels()
        ' These are Pt100 resistances that the asserts expect as 0, 100 and 50 ℃, in sec mode with
        ' a 1 s interval, which becomes 1000 ms.
        StartMeas("100 138.5055 119.397", 0, 1, 0, 1)
        Assert.True(UnitPT.gMeasMainData.Measflg)
        WaitAndStop(3)
        AssertPoints(0, 100, 50)
        Assert.Equal(3, frm.mUnit.datnum)
        Assert.Equal(100.0F, frm.mUnit.vmax, 2)
        Assert.Equal(0.0F, frm.mUnit.vmin, 2)
        Assert.Equal(1000, UnitPT.gMeasMainData.tmInterval)
        Assert.Equal("データ番号", frm.lblXTitle.Text)
        Assert.Equal("1", frm.lblDataFirst.Text)
        Assert.Equal("3", frm.lblDataLast.Text)

        'グラフの右端のクリックで最後の点にカーソル
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.picGraph, {New MouseEventArgs(MouseButtons.Left, 1, frm.picGraph.Width - 5, 50, 0)})
        Assert.Equal("3 : 50.00℃", frm.lblDataCursor.Text)

        'X軸を時間にすると開始日時と間隔からの時刻
        frm.cmbXAxis.SelectedIndex = 1
        Assert.Equal(1, UnitPT.grXAxisflg)
        Assert.Equal("時間", frm.lblXTitle.Text)
        ' The third point is at start + 3 s, because XText uses i + 1 intervals.
        Assert.Equal(UnitPT.gMeasMainData.MeasStartDate.AddSeconds(3).ToString("HH:mm:ss"), frm.lblDataLast.Text)
    End Sub

    <Fact>
    Public Sub MsecModeCollectsTheUnitsSamples()
        ' This runs in msec mode at 20 ms with resistance type; the asserts show the file values
        ' repeating in order.
        StartMeas("100 110", 1, 20, 1, 1)
        WaitAndStop(6)
        Assert.False(UnitPT.gMeasMainData.tmflg)
        Assert.Equal(20, UnitPT.gMeasMainData.tmInterval)
        AssertPoints(100, 110, 100, 110, 100, 110)
    End Sub

    <Fact>
    Public Sub AveragingMakesOnePointOfAverNumSamples()
        ' With averNum 2, the pairs give (100+110)/2 = 105 and (120+130)/2 = 125, and then the
        ' file repeats, giving 105 again.
        StartMeas("100 110 120 130", 1, 20, 1, 2)
        WaitAndStop(3)
        AssertPoints(105, 125, 105)
        ' DataCounter counts raw samples, two per averaged point.
        Assert.True(UnitPT.gMeasMainData.DataCounter >= 2 * frm.mUnit.datnum)
    End Sub

    <Fact>
    Public Sub StartWithoutSensorFileSaysTheUnitCannotBeOpened()
        frm.Show()
        ' A missing file makes the open fail, and the asserts expect exactly one dialog, titled
        ' with the form's title, and no measurement state.
        Environment.SetEnvironmentVariable("TUSBSPT_INPUT", "/nonexistent/sensor.txt")
        Dim titles As List(Of String) = CloseDialogLater()
        frm.btnStart.PerformClick()
        Assert.Equal({frm.Text}, titles)
        Assert.False(UnitPT.gMeasMainData.Measflg)
        Assert.False(frm.tmrMeas.Enabled)
        Assert.True(frm.btnStart.Enabled)
    End Sub

    <Fact>
    Public Sub PrintDrawsTheGraphAtItsPlaceOnThePage()
        StartMeas("100 138.5055 119.397", 1, 20, 0, 1)
        WaitAndStop(3)
        ' The page setup dialog is closed this way, so it is treated as cancelled.
        CloseDialogLater()
        frm.btnPrint.PerformClick()     'ページ設定はキャンセル（グラフは渡される）
        ' PreviewPrintController renders the page to an image instead of sending it to a printer.
        Dim ctl As New Printing.PreviewPrintController
        frm.docPrint.PrintController = ctl
        frm.docPrint.Print()
        Dim page As Bitmap = CType(ctl.GetPreviewPageInfo()(0).Image, Bitmap)

        'A4横：グラフは左37mm,上60mm,223x112mm（画像760x380の枠は10pixel内側）
        Assert.Equal(297, CInt(UnitPT.mPrPaperW))
        ' px is the number of pixels per millimetre on the preview page.
        Dim px As Single = Graphics.FromImage(page).DpiX / 25.4F
        Dim left As Integer = page.Width, top As Integer = page.Height, bottom As Integer = 0
        For y As Integer = 0 To page.Height - 1
            For x As Integer = 0 To page.Width - 1
                Dim c As Color = page.GetPixel(x, y)
                ' Only the blue data line passes this test; the white background and the black
                ' frame fail it.
                If c.B > 128 AndAlso c.R < 128 Then    'データの線（青）
                    left = Math.Min(left, x)
                    top = Math.Min(top, y)
                    bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        ' The expected edges are the graph offset plus the 10-pixel margin scaled to mm: vmax is
        ' drawn at y = 10 and vmin at y = 370 of 380.
        Assert.InRange(left / px, 37 + 10 * 223 / 760.0F - 1, 37 + 10 * 223 / 760.0F + 1)
        Assert.InRange(top / px, 60 + 10 * 112 / 380.0F - 1, 60 + 10 * 112 / 380.0F + 1)
        Assert.InRange(bottom / px, 60 + 370 * 112 / 380.0F - 1, 60 + 370 * 112 / 380.0F + 1)
    End Sub
End Class
