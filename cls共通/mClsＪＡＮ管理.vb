' mClsＪＡＮ管理: appends the JAN check digit to mlngInJAN.
Public Class mClsＪＡＮ管理

    Public mlngInJAN As Long
    Public mlngOutJAN As Long

    'チェックデジット付加: 末尾の桁から 3,1,3,… の重みで合計し、10 - 合計 mod 10（10 は 0）
    Public Function fncＪＡＮ_Chk_Add() As Boolean
        Dim lngJAN As Long = mlngInJAN
        Dim intSum As Integer = 0
        Dim intWeight As Integer = 3
        Do While lngJAN > 0
            intSum += CInt(lngJAN Mod 10) * intWeight
            intWeight = 4 - intWeight
            lngJAN \= 10
        Loop
        mlngOutJAN = mlngInJAN * 10 + (10 - intSum Mod 10) Mod 10
        Return True
    End Function

End Class
