<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numID = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numInterval = New System.Windows.Forms.NumericUpDown()
        Me.cmbTmUnit = New System.Windows.Forms.ComboBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.chkAver = New System.Windows.Forms.CheckBox()
        Me.numAverNum = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbXAxis = New System.Windows.Forms.ComboBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.picGraph = New System.Windows.Forms.PictureBox()
        Me.lblXTitle = New System.Windows.Forms.Label()
        Me.lblDataFirst = New System.Windows.Forms.Label()
        Me.lblDataLast = New System.Windows.Forms.Label()
        Me.lblDataCursor = New System.Windows.Forms.Label()
        Me.tmrMeas = New System.Windows.Forms.Timer(Me.components)
        Me.dlgPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.docPrint = New System.Drawing.Printing.PrintDocument()
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "ユニットID"
        '
        'numID
        '
        Me.numID.Location = New System.Drawing.Point(75, 12)
        Me.numID.Size = New System.Drawing.Size(45, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(130, 15)
        Me.Label2.Size = New System.Drawing.Size(55, 20)
        Me.Label2.Text = "測定間隔"
        '
        'numInterval
        '
        Me.numInterval.Location = New System.Drawing.Point(185, 12)
        Me.numInterval.Maximum = New Decimal(32767)
        Me.numInterval.Minimum = New Decimal(1)
        Me.numInterval.Size = New System.Drawing.Size(60, 20)
        Me.numInterval.Value = New Decimal(1)
        '
        'cmbTmUnit
        '
        Me.cmbTmUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTmUnit.Items.AddRange(New Object() {"sec", "msec"})
        Me.cmbTmUnit.Location = New System.Drawing.Point(250, 12)
        Me.cmbTmUnit.Size = New System.Drawing.Size(60, 20)
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Items.AddRange(New Object() {"Pt100 (℃)", "抵抗値 (Ω)"})
        Me.cmbType.Location = New System.Drawing.Point(320, 12)
        Me.cmbType.Size = New System.Drawing.Size(100, 20)
        '
        'chkAver
        '
        Me.chkAver.Location = New System.Drawing.Point(430, 12)
        Me.chkAver.Size = New System.Drawing.Size(65, 20)
        Me.chkAver.Text = "平均化"
        '
        'numAverNum
        '
        Me.numAverNum.Location = New System.Drawing.Point(495, 12)
        Me.numAverNum.Maximum = New Decimal(1000)
        Me.numAverNum.Minimum = New Decimal(1)
        Me.numAverNum.Size = New System.Drawing.Size(55, 20)
        Me.numAverNum.Value = New Decimal(5)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(565, 15)
        Me.Label3.Size = New System.Drawing.Size(35, 20)
        Me.Label3.Text = "X軸"
        '
        'cmbXAxis
        '
        Me.cmbXAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXAxis.Items.AddRange(New Object() {"データ番号", "時間"})
        Me.cmbXAxis.Location = New System.Drawing.Point(600, 12)
        Me.cmbXAxis.Size = New System.Drawing.Size(100, 20)
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(12, 45)
        Me.btnStart.Size = New System.Drawing.Size(80, 25)
        Me.btnStart.Text = "開始"
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(100, 45)
        Me.btnStop.Size = New System.Drawing.Size(80, 25)
        Me.btnStop.Text = "停止"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(188, 45)
        Me.btnPrint.Size = New System.Drawing.Size(80, 25)
        Me.btnPrint.Text = "印刷"
        '
        'picGraph
        '
        Me.picGraph.Location = New System.Drawing.Point(12, 80)
        Me.picGraph.Size = New System.Drawing.Size(760, 380)
        '
        'lblXTitle
        '
        Me.lblXTitle.Location = New System.Drawing.Point(300, 465)
        Me.lblXTitle.Size = New System.Drawing.Size(180, 20)
        Me.lblXTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDataFirst
        '
        Me.lblDataFirst.Location = New System.Drawing.Point(12, 465)
        Me.lblDataFirst.Size = New System.Drawing.Size(120, 20)
        '
        'lblDataLast
        '
        Me.lblDataLast.Location = New System.Drawing.Point(652, 465)
        Me.lblDataLast.Size = New System.Drawing.Size(120, 20)
        Me.lblDataLast.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataCursor
        '
        Me.lblDataCursor.Location = New System.Drawing.Point(300, 50)
        Me.lblDataCursor.Size = New System.Drawing.Size(250, 20)
        '
        'docPrint
        '
        Me.docPrint.DefaultPageSettings.Landscape = True
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(784, 495)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.numID, Me.Label2, Me.numInterval, Me.cmbTmUnit, Me.cmbType, Me.chkAver, Me.numAverNum, Me.Label3, Me.cmbXAxis, Me.btnStart, Me.btnStop, Me.btnPrint, Me.picGraph, Me.lblXTitle, Me.lblDataFirst, Me.lblDataLast, Me.lblDataCursor})
        Me.Text = "Pt100温度測定ユニット"
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numID As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbTmUnit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents chkAver As System.Windows.Forms.CheckBox
    Friend WithEvents numAverNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbXAxis As System.Windows.Forms.ComboBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents lblXTitle As System.Windows.Forms.Label
    Friend WithEvents lblDataFirst As System.Windows.Forms.Label
    Friend WithEvents lblDataLast As System.Windows.Forms.Label
    Friend WithEvents lblDataCursor As System.Windows.Forms.Label
    Friend WithEvents tmrMeas As System.Windows.Forms.Timer
    Friend WithEvents dlgPageSetup As System.Windows.Forms.PageSetupDialog
    Friend WithEvents docPrint As System.Drawing.Printing.PrintDocument
    Friend WithEvents dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
End Class
