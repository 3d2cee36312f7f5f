'プログラム全体で使う変数
Module mdlMain
    Public gMeasMainData As MeasMainData    '測定全体の状態
    Public grXAxisflg As Integer            'グラフのX軸(0:データ番号,1:時間)
End Module
