'frmMain の既定のインスタンス（mdlPrint が読むもの）でのテスト
Public Class frmMainTest
    Private ReadOnly frm As UnitPT.frmMain = UnitPT.My.Forms.frmMain

    <Fact>
    Public Sub Opens()
        frm.Show()
        Assert.True(frm.Visible)
        Assert.Equal(0, UnitPT.grXAxisflg)
    End Sub
End Class
