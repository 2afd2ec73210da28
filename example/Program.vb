' Does what a caller program of the library does: connects with the settings file named on the
' command line, registers one product with a new JAN code, reads it back and prints it.
Module Program

    Sub Main(args As String())
        Dim objSYOHN As New mclsSYOHN
        objSYOHN.sub接続開始(args(0))

        objSYOHN.sub商品_Clear_All()
        objSYOHN.mintKaisya = 1
        objSYOHN.mintTenpo = 1
        objSYOHN.mlngCd = objSYOHN.FncAuto_JAN_Get(2)
        With objSYOHN.mudtSYOHN(0)
            .mintKAISYA = objSYOHN.mintKaisya
            .mintTENPO = objSYOHN.mintTenpo
            .mlngCD = objSYOHN.mlngCd
            .mstrNM = "サンプル商品"
            .mdecUKIN = 1980
        End With
        objSYOHN.fnc商品_新規()

        If objSYOHN.fnc商品_get() Then
            Console.WriteLine(objSYOHN.mudtSYOHN(0).mlngCD & " " & objSYOHN.mudtSYOHN(0).mstrNM)
        End If
        objSYOHN.sub接続終了()
    End Sub

End Module
