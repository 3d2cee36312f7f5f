<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.lblXTitle = New System.Windows.Forms.Label()
        Me.lblDataFirst = New System.Windows.Forms.Label()
        Me.lblDataLast = New System.Windows.Forms.Label()
        Me.lblDataCursor = New System.Windows.Forms.Label()
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblXTitle, Me.lblDataFirst, Me.lblDataLast, Me.lblDataCursor})
        Me.Text = "Pt100温度測定ユニット"
    End Sub

    Friend WithEvents lblXTitle As System.Windows.Forms.Label
    Friend WithEvents lblDataFirst As System.Windows.Forms.Label
    Friend WithEvents lblDataLast As System.Windows.Forms.Label
    Friend WithEvents lblDataCursor As System.Windows.Forms.Label
End Class
