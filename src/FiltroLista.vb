''' <summary>
''' Texto de búsqueda para el filtro LIKE de una DataView: los corchetes hacen literales [, ], * y
''' %, y las comillas simples se duplican para no cerrar el literal; "O'Neil 50%" da "O''Neil 50[%]".
''' </summary>
Module FiltroLista
    Function EscaparLike(ByVal texto As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(texto, "[\[\]\*%]", "[$0]").Replace("'", "''")
    End Function
End Module
