''' <summary>
''' Holds program-wide state shared between forms: the chart text NT, the previewed bar range that
''' Form3 navigates, the The_End flag that decides whether closing Form3 only hides it, and several
''' string tables.
''' </summary>
Module Module1
    Public X_State As Int32 'レーン0～7c番号は10～17。
    Public X0 As String '00に渡す。
    Public NT As String
    Public Bar_Start_Integer As Int32
    Public Bar_End_Integer As Int32
    Public The_End As Int32 = 0 'Form3の閉じるイベントで、Finishedを実行中であれば0が返る。
    Public X1(4, 5) As String
    'まず行数。1:1P皿、2:1P1鍵、3:1P外鍵、4:1PBGM、5:1PBGA
    'つぎに列数。1列目は番号（後でソート）、2列目:x方向開始時刻、
    '3列目:幅（タイミング段階）、4列目:y方向開始時刻、
    '5列目:幅（タイミング段階）、6列目：着色（必要に応じて）
    Public X2(7) As String
    'まず行数。0:位置計算をしないもの（SCとか）、1:1鍵、2:2鍵、...7:7Baseドラム
    Public X3(4, 2) As String
    '画像について

    '' あまりの2列はエラー。左2チャンネルからずらせば確定。ポイントは、7鍵や7ベース、左2チャンネルに置く。
    '左2チャンネルは71と72で一般化される。
End Module
