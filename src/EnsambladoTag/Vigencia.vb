Namespace Global.EnsambladoTag

    ''' <summary>
    ''' Vigencia de la tarjeta para el bloque 14: "TK" y 18 dígitos hexadecimales. Los primeros 9
    ''' llevan los días desde 2000-01-01 y los segundos de la hora; los otros 9, el día y el mes de
    ''' alta, los días de activación y una comprobación. Ambas mitades van mezcladas con una máscara.
    ''' </summary>
    Public Class Vigencia
        Private Const MascaraFecha As Long = &H9C5A3E71DL
        Private Const MascaraAlta As Long = &H3B6D2C58AL
        Private Shared ReadOnly Inicio As New Date(2000, 1, 1)

        Public Property DiaAlta As Integer
        Public Property DiasActivacion As Integer
        Public Property MesAlta As Integer
        Public Property Fecha As Date
        Public Property Hora As String

        Public Function Encriptar() As String
            Dim fechaHora As Long = (CLng((Fecha.Date - Inicio).TotalDays) << 17) Or CLng(TimeSpan.Parse(Hora).TotalSeconds)
            Dim alta As Long = ((CLng(DiaAlta) << 22) Or (CLng(MesAlta) << 8) Or DiasActivacion) << 9
            alta = alta Or Folio.Comprobacion(fechaHora Xor alta, 9, 509)
            Return "TK" & (fechaHora Xor MascaraFecha).ToString("X9") & (alta Xor MascaraAlta).ToString("X9")
        End Function

        ''' <summary>
        ''' Lee los últimos 18 dígitos. Con tipo "fecha" devuelve la fecha y la hora de vencimiento
        ''' (yyyy-MM-dd HH:mm:ss); devuelve "" cuando el bloque no tiene vigencia.
        ''' </summary>
        Public Function DesEncriptar(ByVal vigenciaEncriptada As String, ByVal tipo As String) As String
            Dim fechaHora, alta As Long
            Dim texto As String = Right(vigenciaEncriptada, 18)
            If texto.Length <> 18 OrElse Not Long.TryParse(texto.Substring(0, 9), Globalization.NumberStyles.HexNumber, Nothing, fechaHora) _
                OrElse Not Long.TryParse(texto.Substring(9), Globalization.NumberStyles.HexNumber, Nothing, alta) Then Return ""
            fechaHora = fechaHora Xor MascaraFecha
            alta = alta Xor MascaraAlta
            If (alta And &H1FF) <> Folio.Comprobacion(fechaHora Xor (alta And Not &H1FFL), 9, 509) Then Return ""
            Dim segundos As Long = fechaHora And &H1FFFF
            If segundos >= 86400 Then Return ""
            Dim vencimiento As Date = Inicio.AddDays(fechaHora >> 17).AddSeconds(segundos)
            If tipo = "fecha" Then Return vencimiento.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Return ""
        End Function
    End Class
End Namespace
