Namespace Global.EnsambladoTag

    ''' <summary>
    ''' Folio de la tarjeta, cifrado para el bloque 13 en 12 dígitos hexadecimales: 36 bits del
    ''' folio y 12 de comprobación, mezclados con una máscara.
    ''' </summary>
    Public Class Folio
        Private Const Mascara As Long = &H5A3C96E1B2D4L

        Public Property Folio As Long

        Public Function Encriptar() As String
            Return (((Folio << 12) Or Comprobacion(Folio, 9, 4093)) Xor Mascara).ToString("X12")
        End Function

        ''' <summary>
        ''' Devuelve el folio, o 0 cuando el texto no salió de Encriptar (un bloque en ceros, por
        ''' ejemplo).
        ''' </summary>
        Public Function DesEncriptar(ByVal folioEncriptado As String) As Long
            Dim valor As Long
            If Len(folioEncriptado) <> 12 OrElse Not Long.TryParse(folioEncriptado, Globalization.NumberStyles.HexNumber, Nothing, valor) Then Return 0
            valor = valor Xor Mascara
            Dim numero As Long = valor >> 12
            If numero <= 0 OrElse (valor And &HFFF) <> Comprobacion(numero, 9, 4093) Then Return 0
            Return numero
        End Function

        ''' <summary>
        ''' Suma ponderada de los primeros dígitos hexadecimales del valor, menor que modulo y nunca 0.
        ''' </summary>
        Friend Shared Function Comprobacion(ByVal valor As Long, ByVal digitos As Integer, ByVal modulo As Integer) As Integer
            Dim suma As Integer = 165
            For i As Integer = 0 To digitos - 1
                suma = (suma * 31 + CInt((valor >> (4 * i)) And &HF) + 7) Mod modulo
            Next
            Return suma + 1
        End Function
    End Class
End Namespace
