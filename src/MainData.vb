'測定全体オプション
Public Structure MeasMainData
    ''' <summary>
    ''' A value type: assigning it copies the fields, but FileMemo still refers to the same array.
    ''' </summary>
    Public Measflg As Boolean           '測定状態（True：測定中）
    Public TimerCounter As Integer      '内蔵タイマータイマーカウンタ
    Public DataCounter As Integer       '測定数（ユニット１）
    Public MeasDataMax As Single        '測定データ最大
    Public MeasDataMin As Single        '        最小
    Public MeasStartDate As Date        '測定開始日付
    Public PCTmCounter As Integer       'PC内部クロックタイマーカウンタ
    Public PCTmCntmax As Integer        '        の最大数
    Public PCSetTimer As Integer        'PC内部クロック間隔(ms)
    Public FileMemo() As String         '測定時保存メモ
    Public tmflg As Boolean             '測定間隔(sec)
    ''' <summary>
    ''' The print code divides this by 1000 when tmflg is set, so there it is in milliseconds either
    ''' way.
    ''' </summary>
    Public tmInterval As Integer        '             (msec)
    Public averflg As Boolean           '平均化(True:する,False:しない)
    Public averNum As Integer           '平均化する数
    ''' <summary>
    ''' Also selects the axis unit printed on the chart: Ω when True, ℃ when False.
    ''' </summary>
    Public measType As Boolean          '測定タイプ(True:抵抗値,False:Pt100)
End Structure

'１ユニットの状態
Public Structure MeasUnitData
    Public msetting As UnitSetting
    Public vbuf As Collections.ArrayList    'データバッファ
    Public averageData As AverDataCounter   '平均化データ集計
    Public vmax As Single                   'データの最大
    Public vmin As Single                   '          最小
    Public errflg As Boolean                'エラーフラグ
    Public datnum As Integer                'データ数
End Structure

'測定全体の初期設定
Public Structure MeasSetting
    Public unitset() As UnitSetting '測定情報（ユニット別）
    Public tmflg As Boolean         '測定間隔（True：sec, False: msec)
    Public tmInterval As Integer    '測定間隔(tmflg=Trueならsec,Falseならmsec)
    Public averflg As Boolean       '平均化(True:する,False:しない)
    Public averNum As Integer       '平均化する数
    Public measType As Boolean      '測定タイプ(True:抵抗値,False:Pt100)
End Structure

'１ユニットの初期設定
Public Structure UnitSetting
    Public measflg As Boolean   '測定状態(True:測定する,False:測定しない）
    Public connectflg As Byte   '接続状態(0:未接続,1:接続)
End Structure

'平均化計算用の集計情報
Public Structure AverDataCounter
    Public dCnt As Integer
    Public dSum As Double
End Structure
