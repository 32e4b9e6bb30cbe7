Namespace Global.Ensamblado

    ''' <summary>
    ''' Lee el registro de tipo de tarjeta de los bloques 8 a 10.
    ''' </summary>
    Public Class EncriptadoNFC
        ''' <summary>
        ''' Código de carácter del tipo de tarjeta: 98 ("b") para Exento.
        ''' </summary>
        Public Property P2TpoTaj As Integer

        ''' <summary>
        ''' Cada par de dígitos decimales es un carácter: "6566" da "AB".
        ''' </summary>
        Public Function DecAAscii(ByVal cadena As String) As String
            Dim resultado As New System.Text.StringBuilder
            For i As Integer = 0 To Len(cadena) - 2 Step 2
                resultado.Append(Chr(CInt(cadena.Substring(i, 2))))
            Next
            Return resultado.ToString()
        End Function

        ''' <summary>
        ''' La letra del tipo va en la posición 2 de la primera mitad, una letra arriba y en
        ''' mayúscula: una "C" es el tipo "b".
        ''' </summary>
        Public Sub DesEncSaldos(ByVal primeraMitad As String, ByVal segundaMitad As String)
            P2TpoTaj = AscW(Char.ToLower(ChrW(AscW(primeraMitad(1)) - 1)))
        End Sub
    End Class
End Namespace
