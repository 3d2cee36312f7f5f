'メイン画面
Public Class frmMain
End Class
