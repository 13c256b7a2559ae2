Option Strict Off
Option Explicit On
Partial Module Module1
	''' <summary>
	''' Returns the 1-based index of code c in EmopSER (12 chars) or the record number in file 1 (13
	''' chars). A miss gives minus the last probed position, and any other length gives 0. The table
	''' must be sorted ascending by the same key.
	''' </summary>
	Public Function AchaRe(ByVal c As Object) As Integer
        ' Procura elemento do EMOP, no registro EMOP padrão (simplicado com 12 digitos)
		c = Trim(c)
		If Len(c) = 12 Then
            Dim pontos, ponto, tamlin, dp As Integer
            pontos = 1
            ' Index 0 is never read. The search runs from 1 to UBound.
            ponto = UBound(EmopSER)
            'Procura nos extremos
            If Mid(EmopSER(1), 2, 6) & "." & Mid(EmopSER(1), 8, 5) = c Then
				AchaRe = 1
				Exit Function
            End If
            If Mid(EmopSER(ponto), 2, 6) & "." & Mid(EmopSER(ponto), 8, 5) = c Then
				AchaRe = ponto
				Exit Function
			End If
			' The bounds move to dp, not dp±1, so the halving may never land on index 1 or UBound.
			' That is why both ends are tested first. tamlin ends the loop after four passes with
			' a gap of 2 or less, even when the range stops shrinking.
			Do
                'Acha meio da tabela
                dp = (pontos + ponto) / 2
                ' dp rounds half to even when converted to Integer, e.g. (1+4)/2 = 2.5 gives 2 and
                ' (2+5)/2 = 3.5 gives 4. The key joins chars 2-7 and 8-12 with a dot into 12
                ' chars, the same shape as c.
                If Mid(EmopSER(dp), 2, 6) & "." & Mid(EmopSER(dp), 8, 5) = c Then
                    AchaRe = dp
                    Exit Function
                ElseIf Mid(EmopSER(dp), 2, 6) & "." & Mid(EmopSER(dp), 8, 5) > c Then
                    ponto = dp
                ElseIf Mid(EmopSER(dp), 2, 6) & "." & Mid(EmopSER(dp), 8, 5) < c Then
                    pontos = dp
                End If
                If (ponto - pontos) <= 2 Then
                    tamlin = tamlin + 1
                End If
			Loop Until tamlin >= 4
            If tamlin >= 4 Then
				' The negative sign tells callers the code is absent.
				AchaRe = -1 * dp
				Exit Function
			Else
				AchaRe = dp
			End If
		End If
        ' Procura elemento do EMOP, para o EMOP de 13 digitos
		If Len(c) = 13 Then
			' File 1 must be open with 350-char records before the LOF and FileGet calls below.
			AbreArquivosEmop13a()
			Dim acha As String
            Dim pontos, ponto, tamlin, dp As Integer
            pontos = 1
            ' The record count is the file length divided by the record size, e.g. 35000 bytes
            ' gives 100 records.
            ponto = LOF(1) / 350
            'Procura nos extremos
            acha = Space(350)
            FileGet(1, acha, 1, True)
			If Mid(acha, 2, 13) = c Then
				AchaRe = 1
			Else
				FileGet(1, acha, ponto, True)
				If Mid(acha, 2, 13) = c Then
					AchaRe = ponto
				Else

					Do
                        'Acha meio da tabela
                        dp = (pontos + ponto) / 2
                        FileGet(1, acha, dp, True)
                        If Mid(acha, 2, 13) = c Then
                            AchaRe = dp
                            Exit Function
                        ElseIf Mid(acha, 2, 13) > c Then
                            ponto = dp
                        ElseIf Mid(acha, 2, 13) < c Then
                            pontos = dp
                        End If
                        If (ponto - pontos) <= 2 Then
                            tamlin = tamlin + 1
                        End If
					Loop Until tamlin >= 4
                    If tamlin >= 4 Then
                        AchaRe = -1 * dp
                    Else
                        AchaRe = dp
                    End If
				End If

			End If
		End If
	End Function
	''' <summary>
	''' Reads file 3 as 310-char records keyed by chars 2-6. This function does not open the file.
	''' It returns -1 for a bad code and a negative position on a miss.
	''' </summary>
	Public Function AchaElemEmop13a(ByVal c As Object) As Object

        ' Procura Elemento de composicao e insumo do Emop, no caso de EMOP de 13 digitos
		Dim acha As String
        Dim pontos, ponto, tamlin, dp As Integer
        AchaElemEmop13a = -1
		If Len(c) <> 5 Then
			Exit Function
		End If
        ' Codes for which XVal returns zero are rejected without searching.
        If XVal(c) = 0 Then Exit Function
        'Procura nos extremos
		acha = Space(310)
		FileGet(3, acha, 1, True)
		If Trim(Mid(acha, 2, 5)) = c Then
			AchaElemEmop13a = 1
			Exit Function
		End If
		FileGet(3, acha, LOF(3) / 310, True)
		If Trim(Mid(acha, 2, 5)) = c Then
			AchaElemEmop13a = LOF(3) / 310
			Exit Function
		End If
		' Procura no meio
		acha = Space(310)
		pontos = 1
		ponto = LOF(3) / 310
		Do
			dp = (pontos + ponto) / 2
			FileGet(3, acha, dp, True)
			If Trim(Mid(acha, 2, 5)) = c Then
				AchaElemEmop13a = dp
				Exit Do
            ElseIf Trim(Mid(acha, 2, 5)) > c Then
                ponto = dp
            ElseIf Trim(Mid(acha, 2, 5)) < c Then
                pontos = dp
            End If
            If (ponto - pontos) <= 2 Then
                tamlin = tamlin + 1
            End If
		Loop Until tamlin >= 4
        If tamlin >= 4 Then
            AchaElemEmop13a = -1 * dp
        Else
            AchaElemEmop13a = dp
        End If

	End Function
    ''' <summary>
    ''' Searches EmopEle by chars 2-6 for a 5-char code. It returns -1 for a bad code and minus the
    ''' last probe on a miss.
    ''' </summary>
    Public Function AchaElemEmop(ByVal c As Object) As Integer

        ' Procura indice para os vetores com os elementos de composicao e insumo do Emop
        ' Agora usando o processo de dicotomia, para acelerar (ponto-pontos)<=2 pode ser maior
        'for um achado anteriormente, para ver o proximo processar uma rotina ficha limpa.
		Dim pontos, tamlin, ponto, dp As Integer
		AchaElemEmop = -1
		If Len(c) <> 5 Then Exit Function
        If XVal(c) = 0 Then Exit Function
        'Procura nos extremos
        If Mid(EmopEle(1), 2, 5) = c Then
			AchaElemEmop = 1
			Exit Function
        ElseIf Mid(EmopEle(UBound(EmopEle)), 2, 5) = c Then
            AchaElemEmop = UBound(EmopEle)
			Exit Function
		End If
		' Procura no meio
		pontos = 1
        ponto = UBound(EmopEle)
		Do
            dp = (pontos + ponto) / 2
            If Mid(EmopEle(dp), 2, 5) = c Then
                AchaElemEmop = dp
                Exit Function
            ElseIf Mid(EmopEle(dp), 2, 5) > c Then
                ponto = dp
            ElseIf Mid(EmopEle(dp), 2, 5) < c Then
                pontos = dp
            End If
            If (ponto - pontos) <= 2 Then
                tamlin = tamlin + 1
            End If
        Loop Until tamlin >= 4
        If tamlin >= 4 Then
            AchaElemEmop = -1 * dp
        Else
            AchaElemEmop = dp
        End If
    End Function
    ''' <summary>
    ''' Searches RioEle by chars 2-10 for a 9-char code.
    ''' </summary>
    Public Function AchaElemSCO(ByVal c As Object) As Integer

        ' Procura indice para os vetores com os elementos de composicao e insumo do Emop
        ' Agora usando o processo de dicotomia, para acelerar (ponto-pontos)<=2 pode ser maior
        'for um achado anteriormente, para ver o proximo processar uma rotina ficha limpa.
        Dim pontos, tamlin, ponto, dp As Integer
        AchaElemSCO = -1
        If Len(c) <> 9 Then Exit Function
        ' Unlike AchaElemEmop, only codes for which XVal returns zero go on to the search.
        If XVal(c) <> 0 Then Exit Function
        'Procura nos extremos
        If Mid(RioEle(1), 2, 9) = c Then
            AchaElemSCO = 1
            Exit Function
        ElseIf Mid(RioEle(UBound(RioEle)), 2, 9) = c Then
            AchaElemSCO = UBound(RioEle)
            Exit Function
        End If
        ' Procura no meio
        pontos = 1
        ponto = UBound(RioEle)
        Do
            dp = (pontos + ponto) / 2
            If Mid(RioEle(dp), 2, 9) = c Then
                AchaElemSCO = dp
                Exit Function
            ElseIf Mid(RioEle(dp), 2, 9) > c Then
                ponto = dp
            ElseIf Mid(RioEle(dp), 2, 9) < c Then
                pontos = dp
            End If
            If (ponto - pontos) <= 2 Then
                tamlin = tamlin + 1
            End If
        Loop Until tamlin >= 4
        If tamlin >= 4 Then
            AchaElemSCO = -1 * dp
        Else
            AchaElemSCO = dp
        End If
    End Function

    ''' <summary>
    ''' Returns "" when the code is not found. It returns "R" when the record has a recipe field,
    ''' and otherwise "M", "E" or "H" from the code lists below.
    ''' </summary>
    Public Function TipoElemEmop(ByVal c As Object) As Object
        ' Determina  se o elemento é M, H, R ou E do EMOP (minimo, 13 digitos),
        ' (minimo, simplificado bt2_hom), Existencia de receita (13 digitos), 
        ' e tambem determina se o insumo é antigo de trib E (minimo, simplificado)
        Dim ind As Integer
        Dim acha As String
        ' If Sistema is neither "E" nor "e", ind stays 0 and the search is skipped.
        If Sistema = "E" Then ind = AchaElemEmop(c)
        If Sistema = "e" Then ind = AchaElemEmop13a(c)
        If ind < 0 Then
            TipoElemEmop = ""
            Exit Function
        End If
        If Sistema = "E" Then
            ' Chars 52-63 of the element line hold the field tested for "R".
            If Trim(Mid(EmopEle(ind), 52, 12)) <> "" Then
                TipoElemEmop = "R"
                Exit Function
            End If
        End If
        If Sistema = "e" Then
            acha = Space(310)
            FileGet(3, acha, ind, True)
            ' Here the field is chars 12-24 of the file 3 record.
            If Trim(Mid(acha, 12, 13)) <> "" Then
                TipoElemEmop = "R"
                Exit Function
            End If
        End If
        TipoElemEmop = "M"
        ' The ranges compare strings. They match numeric order only for zero-padded 5-char codes,
        ' which the length check in the search ensures.
        Select Case c
            Case "00113", "00123", "00341", "00518", "00542", "00565" _
                        , "00598", "00889"
                TipoElemEmop = "E"
            Case "00900", "00911", "01472", "01492", "04508"
                TipoElemEmop = "E"
            Case "00863" To "00864"
                TipoElemEmop = "E"
            Case "01301" To "01341"
                TipoElemEmop = "E"
            Case "01422" To "01470"
                TipoElemEmop = "E"
            Case "01475" To "01484"
                TipoElemEmop = "E"
            Case "01487" To "01488"
                TipoElemEmop = "E"
            Case "01557" To "01562"
                TipoElemEmop = "E"
            Case "01584" To "01585"
                TipoElemEmop = "E"
            Case "01590" To "01602"
                TipoElemEmop = "E"
            Case "03500" To "03533"
                TipoElemEmop = "E"
            Case "03548" To "03550"
                TipoElemEmop = "E"
            Case "04648" To "04652"
                TipoElemEmop = "E"
            Case "05812" To "05824"
                TipoElemEmop = "E"
            Case "01900" To "01999"  'Fixação de alambrado
                TipoElemEmop = "H"
            Case "06912" To "06913"  'Fixação de junta lamelar
                TipoElemEmop = "H"
            Case "20000" To "20153"  'Intalação feitas ao menor preço em 2010
                TipoElemEmop = "H"
        End Select



    End Function

    ''' <summary>
    ''' There is no length check. Keys are chars 2-16 with trailing blanks trimmed, so the table
    ''' must be sorted on the trimmed values.
    ''' </summary>
    Public Function AchaElemSinapi(ByVal c As Object) As Integer

        ' Procura indice para os vetores com os elementos de composicao e insumo do Snpinsu
        ' Agora usando o processo de dicotomia, para acelerar (ponto-pontos)<=2 pode ser maior
        'for um achado anteriormente, para ver o proximo processar uma rotina ficha limpa.
        c = Trim(c)
        Dim pontos, tamlin, ponto, dp As Integer
        ' Procura nos extremos
        If Trim(Mid(SnpInsu(1), 2, 15)) = c Then
            AchaElemSinapi = 1
            Exit Function
        ElseIf Trim(Mid(SnpInsu(UBound(SnpInsu)), 2, 15)) = c Then
            AchaElemSinapi = UBound(SnpInsu)
            Exit Function
        End If
        ' Procura no meio
        pontos = 1
        ponto = UBound(SnpInsu)
        Do
            dp = (pontos + ponto) / 2
            If Trim(Mid(SnpInsu(dp), 2, 15)) = c Then
                AchaElemSinapi = dp
                Exit Function
            ElseIf Trim(Mid(SnpInsu(dp), 2, 15)) > c Then
                ponto = dp
            ElseIf Trim(Mid(SnpInsu(dp), 2, 15)) < c Then
                pontos = dp
            End If
            If (ponto - pontos) <= 2 Then
                tamlin = tamlin + 1
            End If
        Loop Until tamlin >= 4
        If tamlin >= 4 Then
            AchaElemSinapi = -1 * dp
        Else
            AchaElemSinapi = dp
        End If

    End Function

	''' <summary>
	''' Returns the text in upper case with the listed accents removed. Empty input returns Nothing.
	''' </summary>
	Public Function TiraAcentos(ByVal a) As String
		' Converte acentos para letras sem acento
		Dim b As String
		' Upper-casing first means only capital accented letters need mapping. Others, such as À
		' or Ü, pass through unchanged.
		a = UCase(a)
		For i As Integer = 1 To Len(a)
			b = Mid(a, i, 1)
			If b = "Á" Then b = "A"
			If b = "Ã" Then b = "A"
			If b = "Â" Then b = "A"
			If b = "É" Then b = "E"
			If b = "Ê" Then b = "E"
			If b = "Í" Then b = "I"
			If b = "Ó" Then b = "O"
			If b = "Ô" Then b = "O"
			If b = "Õ" Then b = "O"
			If b = "Ú" Then b = "U"
			If b = "Ç" Then b = "C"
			TiraAcentos = TiraAcentos & b
		Next
	End Function

End Module
