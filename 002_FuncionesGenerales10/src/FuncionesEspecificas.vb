''' <summary>
''' Spelling of numbers in Spanish words, as the legal date formats need them.
''' </summary>
Public Class FuncionesEspecificas

    ''' <summary>
    ''' sUnidades holds a separate word for every value from 0 to 29, because Spanish writes 16 to
    ''' 29 as single words. Convertir indexes it directly below 30, and also for the units digit
    ''' after "y".
    ''' </summary>
    Private ReadOnly sUnidades() As String = {"cero", "uno", "dos", "tres", "cuatro", "cinco", "seis", "siete", "ocho", "nueve", "diez", _
        "once", "doce", "trece", "catorce", "quince", "dieciséis", "diecisiete", "dieciocho", "diecinueve", "veinte", _
        "veintiuno", "veintidós", "veintitrés", "veinticuatro", "veinticinco", "veintiséis", "veintisiete", "veintiocho", "veintinueve"}
    ''' <summary>
    ''' Entries 0 to 2 stay empty: Convertir only reaches sDecenas for 30 to 99, where the tens
    ''' index is 3 to 9.
    ''' </summary>
    Private ReadOnly sDecenas() As String = {"", "", "", "treinta", "cuarenta", "cincuenta", "sesenta", "setenta", "ochenta", "noventa"}
    Private ReadOnly sCentenas() As String = {"", "ciento", "doscientos", "trescientos", "cuatrocientos", "quinientos", "seiscientos", "setecientos", "ochocientos", "novecientos"}

    ''' <summary>
    ''' The whole part of the number in words: 5 gives "cinco", 2024 gives "dos mil veinticuatro".
    ''' </summary>
    Public Function ConvierteNumeroASTexto(ByVal dNumero As Double) As String
        ' The fraction is dropped from the absolute value, so -2.7 is spelled from 2 and 5.9 from
        ' 5.
        Dim lNumero As Long = CLng(Math.Floor(Math.Abs(dNumero)))
        Dim sTexto As String = Convertir(lNumero)
        ' Only values of -1 or less get "menos". -0.5 floors to 0 and reads "cero" with no sign.
        If dNumero <= -1 Then sTexto = "menos " & sTexto
        Return sTexto
    End Function

    Private Function Convertir(ByVal lNumero As Long) As String
        If lNumero < 30 Then Return sUnidades(CInt(lNumero))
        If lNumero < 100 Then
            If lNumero Mod 10 = 0 Then Return sDecenas(CInt(lNumero \ 10))
            ' 47 gives sDecenas(4) & " y " & sUnidades(7), that is "cuarenta y siete"; 40 stops at
            ' the line above as "cuarenta".
            Return sDecenas(CInt(lNumero \ 10)) & " y " & sUnidades(CInt(lNumero Mod 10))
        End If
        ' 100 on its own is "cien". 101 to 199 take "ciento" from sCentenas, so 115 gives "ciento
        ' quince".
        If lNumero = 100 Then Return "cien"
        If lNumero < 1000 Then Return Unir(sCentenas(CInt(lNumero \ 100)), lNumero Mod 100)
        If lNumero < 1000000 Then
            Dim lMiles As Long = lNumero \ 1000
            ' 21000 gives lMiles 21, which is spelled "veintiuno" and shortened by Apocopar to
            ' "veintiún mil". Exactly 1 thousand is "mil", not "un mil".
            Return Unir(If(lMiles = 1, "mil", Apocopar(Convertir(lMiles)) & " mil"), lNumero Mod 1000)
        End If
        Dim lMillones As Long = lNumero \ 1000000
        ' 2500000 gives "dos millones" and then Unir spells the 500000 remainder, giving "dos
        ' millones quinientos mil".
        Return Unir(If(lMillones = 1, "un millón", Apocopar(Convertir(lMillones)) & " millones"), lNumero Mod 1000000)
    End Function

    Private Function Unir(ByVal sPrefijo As String, ByVal lResto As Long) As String
        ' A zero remainder returns the prefix alone, so round numbers never end in "cero": 2000
        ' gives "dos mil".
        If lResto = 0 Then Return sPrefijo
        Return sPrefijo & " " & Convertir(lResto)
    End Function

    ' Before "mil" or "millones", "uno" becomes "un" ("veintiún mil", "treinta y un mil").
    Private Function Apocopar(ByVal sTexto As String) As String
        ' "veintiuno" is tested first because the general "uno" rule would give "veintiun" without
        ' the accent.
        If sTexto.EndsWith("veintiuno") Then Return sTexto.Substring(0, sTexto.Length - 9) & "veintiún"
        If sTexto.EndsWith("uno") Then Return sTexto.Substring(0, sTexto.Length - 3) & "un"
        Return sTexto
    End Function

End Class
