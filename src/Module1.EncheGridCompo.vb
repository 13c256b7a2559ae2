' Builds the cost composition of one item and shows it in FRMserv.DataGridView3. Four passes over
' MatrizCompo fill a string matrix with equipment, materials, labour and reused rows, looking up
' each code's description, unit and price in EmopEle or RioEle and summing the subtotals. A tax
' row, the rows of MatrizNaoReduzidos, the computed price and the adopted price follow. A last
' pass copies the matrix to the grid until it meets blank rows. The method reads these shared
' arrays rather than taking them as arguments, so they must be filled before it is called.
Partial Module Module1


    ''' <summary>
    ''' p is the adopted price as text and is written into the last price row; it is untyped, so any
    ''' value convertible by Left, Right and Len is accepted.
    ''' </summary>
    Public Sub EncheGridCompo(ByVal p)


        ' Rows start at 1, so row 0 is never shown. The eight columns are: code, description,
        ' unit, unit price, quantity, loss %, quantity with loss, and subtotal. Besides the rows of
        ' MatrizCompo and MatrizNaoReduzidos, 24 rows hold the section titles, the blank rows, the
        ' tax, the two prices and the note.
        Dim MatrizMone(UBound(MatrizCompo) + UBound(MatrizNaoReduzidos) + 24, 8) As String
        Dim prix As Single
        ' tot starts at zero and gathers the subtotals of all four sections before it is
        ' truncated, taxed and increased by the non-reduced items.
        Dim tot As Single
        Dim NumEle As Integer
        Dim Texto As String
        Dim TipoEle As String
        Dim qte As Single
        Dim tx As Single
        Dim Ajout As Single
        Dim I As Integer
        Dim R As Integer
        Dim B As Integer

        ' A sentinel in the first record means the list has no composition at all, so a message is
        ' shown and the grid is left untouched.
        If MatrizCompo(1) = "ZZZZZZZZZZZZZZZZZZZZ" Then
            MsgBox("A composião analítica deste item não está disponível")
            Exit Sub
        End If

        ' Setting RowCount to 1 drops the rows of any composition shown before, so the rows added
        ' below are not appended to old ones.
        FRMserv.DataGridView3.RowCount = 1

        ''''''''''''''''' EQUIPAMENTOS ''''''''''''''''''''
        R = 1
        MatrizMone(R, 2) = "1 - EQUIPAMENTOS"
        R = R + 1

        ' Each section loop scans the whole list up to the sentinel and keeps only records of its
        ' own kind letter, so rows inside a section follow their order in MatrizCompo.
        For I = 1 To UBound(MatrizCompo)
            If MatrizCompo(I) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For

            TipoEle = ""
            ' The trimmed code in characters 2 to 16 decides the lookup table: 5 characters use
            ' EmopEle, 9 use RioEle, and any other length skips the record in every section.
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 5 Then TipoEle = "E"
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 9 Then TipoEle = "F"
            If TipoEle = "" Then GoTo 10

            ' Character 1 of a record is its kind: E here, M, H and R in the other sections, and V
            ' for the note records read at the end.
            If Trim(Mid(MatrizCompo(I), 1, 1)) = "E" Then
                R = R + 1
                MatrizMone(R, 1) = Trim(Mid(MatrizCompo(I), 2, 15))

                If TipoEle = "E" Then
                    ' The index found here is reused for the unit below; description and unit sit
                    ' at fixed character positions, 7 to 46 and 47 to 51 for EmopEle, 11 to 110
                    ' and 111 to 120 for RioEle.
                    NumEle = AchaElemEmop(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(EmopEle(NumEle), 7, 40))
                End If

                If TipoEle = "F" Then
                    NumEle = AchaElemSCO(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(RioEle(NumEle), 11, 100))
                End If

                ' Only the first letter keeps its case, so "CIMENTO PORTLAND" is shown as "Cimento
                ' portland".
                MatrizMone(R, 2) = Left(Texto, 1) + LCase(Mid(Texto, 2))

                If TipoEle = "E" Then Texto = Trim(Mid(EmopEle(NumEle), 47, 5))
                If TipoEle = "F" Then Texto = Trim(Mid(RioEle(NumEle), 111, 10))

                MatrizMone(R, 3) = Texto

                If TipoEle = "E" Then prix = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(I), 2, 15))))
                If TipoEle = "F" Then prix = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(I), 2, 15))))
                ' Equipment prices are shown with eight decimals, the other sections with four;
                ' the subtotal uses the full value either way.
                MatrizMone(R, 4) = Format(prix, "###0.00000000")

                ' Quantity comes from characters 17 to 33 and the loss rate from characters 34 to
                ' 37, both converted by XVal.
                qte = XVal(Trim(Mid(MatrizCompo(I), 17, 17)))
                MatrizMone(R, 5) = Format(qte, "###0.00000000")

                tx = XVal(Trim(Mid(MatrizCompo(I), 34, 4)))
                MatrizMone(R, 6) = Format(tx, "###0.00")

                ' The loss is a percentage of the quantity: quantity 2 with rate 10 gives an
                ' addition of 0.2 and a corrected quantity of 2.2.
                Ajout = qte * tx / 100

                MatrizMone(R, 7) = Format(qte + Ajout, "###0.00000000")

                ' Ajout is reused to hold the subtotal, price times corrected quantity; with price
                ' 3.5 and quantity 2.2 this is 7.7.
                Ajout = prix * (qte + Ajout)
                MatrizMone(R, 8) = Format(Ajout, "###0.0000")
                tot = tot + Ajout
            End If
10:     Next I

        '''''''''''''''''''''' MATERIAIS ''''''''''''''''''
        R = R + 2
        MatrizMone(R, 2) = "2 - MATERIAIS"
        R = R + 1

        ' Same steps as the equipment loop, for records of kind M.
        For I = 1 To UBound(MatrizCompo)
            If MatrizCompo(I) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For

            TipoEle = ""
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 5 Then TipoEle = "E"
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 9 Then TipoEle = "F"
            If TipoEle = "" Then GoTo 20

            If Trim(Mid(MatrizCompo(I), 1, 1)) = "M" Then
                R = R + 1
                MatrizMone(R, 1) = Trim(Mid(MatrizCompo(I), 2, 15))

                If TipoEle = "E" Then
                    NumEle = AchaElemEmop(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(EmopEle(NumEle), 7, 40))
                End If

                If TipoEle = "F" Then
                    NumEle = AchaElemSCO(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(RioEle(NumEle), 11, 100))
                End If

                MatrizMone(R, 2) = Left(Texto, 1) + LCase(Mid(Texto, 2))

                If TipoEle = "E" Then Texto = Trim(Mid(EmopEle(NumEle), 47, 5))
                If TipoEle = "F" Then Texto = Trim(Mid(RioEle(NumEle), 111, 10))

                MatrizMone(R, 3) = Texto

                If TipoEle = "E" Then prix = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(I), 2, 15))))
                If TipoEle = "F" Then prix = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(I), 2, 15))))
                MatrizMone(R, 4) = Format(prix, "###0.0000")

                qte = XVal(Trim(Mid(MatrizCompo(I), 17, 17)))
                MatrizMone(R, 5) = Format(qte, "###0.00000000")

                tx = XVal(Trim(Mid(MatrizCompo(I), 34, 4)))
                MatrizMone(R, 6) = Format(tx, "###0.00")

                Ajout = qte * tx / 100

                MatrizMone(R, 7) = Format(qte + Ajout, "###0.00000000")

                Ajout = prix * (qte + Ajout)
                MatrizMone(R, 8) = Format(Ajout, "###0.0000")
                tot = tot + Ajout
            End If
20:     Next I

        '''''''''''''''''''''' MÃOS DE OBRA '''''''''''''''
        R = R + 2
        MatrizMone(R, 2) = "3 - MÃO DE OBRA"
        R = R + 1

        ' Same steps as the equipment loop, for records of kind H.
        For I = 1 To UBound(MatrizCompo)
            If MatrizCompo(I) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For

            TipoEle = ""
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 5 Then TipoEle = "E"
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 9 Then TipoEle = "F"
            If TipoEle = "" Then GoTo 30

            If Trim(Mid(MatrizCompo(I), 1, 1)) = "H" Then
                R = R + 1
                MatrizMone(R, 1) = Trim(Mid(MatrizCompo(I), 2, 15))

                If TipoEle = "E" Then
                    NumEle = AchaElemEmop(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(EmopEle(NumEle), 7, 40))
                End If

                If TipoEle = "F" Then
                    NumEle = AchaElemSCO(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(RioEle(NumEle), 11, 100))
                End If

                MatrizMone(R, 2) = Left(Texto, 1) + LCase(Mid(Texto, 2))

                If TipoEle = "E" Then Texto = Trim(Mid(EmopEle(NumEle), 47, 5))
                If TipoEle = "F" Then Texto = Trim(Mid(RioEle(NumEle), 111, 10))

                MatrizMone(R, 3) = Texto

                If TipoEle = "E" Then prix = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(I), 2, 15))))
                If TipoEle = "F" Then prix = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(I), 2, 15))))
                MatrizMone(R, 4) = Format(prix, "###0.0000")

                qte = XVal(Trim(Mid(MatrizCompo(I), 17, 17)))
                MatrizMone(R, 5) = Format(qte, "###0.00000000")

                tx = XVal(Trim(Mid(MatrizCompo(I), 34, 4)))
                MatrizMone(R, 6) = Format(tx, "###0.00")

                Ajout = qte * tx / 100
                MatrizMone(R, 7) = Format(qte + Ajout, "###0.00000000")

                Ajout = prix * (qte + Ajout)
                MatrizMone(R, 8) = Format(Ajout, "###0.0000")
                tot = tot + Ajout
            End If
30:     Next I

        ''''''''''''''''''''' RE-UTILIZADAS '''''''''''''''''
        R = R + 2
        MatrizMone(R, 2) = "4 - RE-UTILIZADAS"
        R = R + 1

        ' Same steps as the equipment loop, for records of kind R.
        For I = 1 To UBound(MatrizCompo)
            If MatrizCompo(I) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For

            TipoEle = ""
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 5 Then TipoEle = "E"
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 9 Then TipoEle = "F"
            If TipoEle = "" Then GoTo 40

            If Trim(Mid(MatrizCompo(I), 1, 1)) = "R" Then
                R = R + 1
                MatrizMone(R, 1) = Trim(Mid(MatrizCompo(I), 2, 15))

                If TipoEle = "E" Then
                    NumEle = AchaElemEmop(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(EmopEle(NumEle), 7, 40))
                End If

                If TipoEle = "F" Then
                    NumEle = AchaElemSCO(Trim(Mid(MatrizCompo(I), 2, 15)))
                    Texto = Trim(Mid(RioEle(NumEle), 11, 100))
                End If

                MatrizMone(R, 2) = Left(Texto, 1) + LCase(Mid(Texto, 2))

                If TipoEle = "E" Then Texto = Trim(Mid(EmopEle(NumEle), 47, 5))
                If TipoEle = "F" Then Texto = Trim(Mid(RioEle(NumEle), 111, 10))

                MatrizMone(R, 3) = Texto

                If TipoEle = "E" Then prix = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(I), 2, 15))))
                If TipoEle = "F" Then prix = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(I), 2, 15))))
                MatrizMone(R, 4) = Format(prix, "###0.0000")

                qte = XVal(Trim(Mid(MatrizCompo(I), 17, 17)))
                MatrizMone(R, 5) = Format(qte, "###0.00000000")

                tx = XVal(Trim(Mid(MatrizCompo(I), 34, 4)))
                MatrizMone(R, 6) = Format(tx, "###0.00")

                Ajout = qte * tx / 100

                MatrizMone(R, 7) = Format(qte + Ajout, "###0.00000000")

                Ajout = prix * (qte + Ajout)
                MatrizMone(R, 8) = Format(Ajout, "###0.0000")
                tot = tot + Ajout
            End If
40:     Next I

        '''''''''''''''''''''' TRIBUTOS SOBRE FATURAMENTO '''''''
        tot = Int(tot * 100) / 100

        ' The sum above was truncated, not rounded, to cents (123.456 becomes 123.45), and the tax
        ' below is computed on that truncated value.
        Ajout = 0

        ' Ajout is reset to zero first, so when no tax record is found nothing is added to the
        ' total.
        For I = 1 To UBound(MatrizCompo)
            If MatrizCompo(I) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For

            TipoEle = ""
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 5 Then TipoEle = "E"
            If Len(Trim(Mid(MatrizCompo(I), 2, 15))) = 9 Then TipoEle = "F"
            If TipoEle = "" Then GoTo 41

            ' Only a 9-character code can pass the length test above and match this one; each
            ' match writes another tax row, but the tax is added to the total just once.
            If Trim(Mid(MatrizCompo(I), 2, 9)) = "TRI000050" Then
                R = R + 2
                MatrizMone(R, 2) = "4 - DIVERSOS"
                R = R + 2
                MatrizMone(R, 1) = "TRI000050"
                MatrizMone(R, 2) = "tributos sobre faturamento"
                MatrizMone(R, 3) = "%"
                MatrizMone(R, 4) = "7.12"
                MatrizMone(R, 7) = Format(tot, "###0.00")

                ' The tax is 7.12 % of the truncated total, again truncated to cents: 123.45 gives
                ' 8.78964, which becomes 8.78.
                Ajout = Int(0.0712 * tot * 100) / 100
                MatrizMone(R, 8) = Format(Ajout, "###0.00")
            End If

41:     Next I

        ' The total now holds the truncated sum plus the tax and becomes the base for the
        ' non-reduced items.
        tot = tot + Ajout

        Dim ULimite As Integer

        Dim TemNaoReduzidos As Boolean
        TemNaoReduzidos = False

        ' The section is written only if at least one row has a non-blank code; otherwise control
        ' jumps straight to the price rows.
        For I = 1 To UBound(MatrizNaoReduzidos)
            If Trim(MatrizNaoReduzidos(I, 1)) <> "" Then TemNaoReduzidos = True
        Next I

        If TemNaoReduzidos = False Then GoTo 45

        R = R + 2
        MatrizMone(R, 2) = "4 - ITENS NÃO REDUZIDOS (não foi achada a composição)"

        R = R + 1

        For I = 1 To UBound(MatrizNaoReduzidos)
            ' These rows are copied as already formatted strings, with no lookup or recalculation.
            If MatrizNaoReduzidos(I, 1) <> "" Then

                R = R + 1

                MatrizMone(R, 1) = MatrizNaoReduzidos(I, 1)
                MatrizMone(R, 2) = MatrizNaoReduzidos(I, 2)
                MatrizMone(R, 3) = MatrizNaoReduzidos(I, 3)
                MatrizMone(R, 4) = MatrizNaoReduzidos(I, 4)
                MatrizMone(R, 5) = MatrizNaoReduzidos(I, 5)
                MatrizMone(R, 6) = MatrizNaoReduzidos(I, 6)
                MatrizMone(R, 7) = MatrizNaoReduzidos(I, 7)
                MatrizMone(R, 8) = MatrizNaoReduzidos(I, 8)

                ' Non-reduced subtotals are added after the tax, so the tax above never includes
                ' them.
                tot = tot + XVal(MatrizNaoReduzidos(I, 8))

            End If
        Next I

45:     R = R + 2
        ' The "***" in the description column keeps this row non-blank for the blank-row count in
        ' the copy loop.
        MatrizMone(R, 2) = "***"
        MatrizMone(R, 6) = "PREÇO"
        MatrizMone(R, 7) = "COMPOSTO"
        MatrizMone(R, 8) = Format(tot, "###0.00")

        ' A value starting with R loses its first two characters, so "R 45.10" becomes "45.10".
        If Left(p, 1) = "R" Then p = Right(p, Len(p) - 2)

        R = R + 2
        MatrizMone(R, 2) = "***"
        MatrizMone(R, 6) = "PREÇO"
        MatrizMone(R, 7) = "ADOTADO"
        MatrizMone(R, 8) = p

        Dim LinhasEmBranco As Integer

        ' TipoEle holds the value from the last record examined in the tax loop, so this branch
        ' follows the code length of that final record.
        If TipoEle = "E" Then

            ' Row 0 is skipped because the copy starts at 1.
            ULimite = UBound(MatrizMone)

            For B = 1 To ULimite
                If Trim(MatrizMone(B, 1)) & Trim(MatrizMone(B, 2)) = "" Then
                    LinhasEmBranco = LinhasEmBranco + 1
                Else
                    LinhasEmBranco = 0
                End If

                ' Three blank rows in a row end the copy before the third is added; single blank
                ' rows between sections are still copied.
                If LinhasEmBranco >= 3 Then Exit For

                FRMserv.DataGridView3.Rows.Add(MatrizMone(B, 1), MatrizMone(B, 2) _
                    , MatrizMone(B, 3), MatrizMone(B, 4), MatrizMone(B, 5), MatrizMone(B, 6) _
                    , MatrizMone(B, 7), MatrizMone(B, 8))

            Next B
        Else


            R = R + 2
            Dim Observ As String
            Observ = ""

            ' The codes of all V records are joined with two spaces between them to form the note
            ' text.
            For B = 1 To UBound(MatrizCompo)
                If MatrizCompo(B) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                If Trim(Mid(MatrizCompo(B), 1, 1)) = "V" Then Observ = Observ & Trim(Mid(MatrizCompo(B), 2, 15)) & "  "

            Next B

            ' With no V records no note is written, and the two rows reserved above stay blank.
            If Observ = "" Then GoTo 50

            MatrizMone(R, 1) = "Obs :"
            MatrizMone(R, 2) = "Quantidades corrigidas devido a eventuais "
            ' The note takes two rows, the fixed text at R and the joined codes at R + 1.
            MatrizMone(R + 1, 2) = Observ


50:         ULimite = UBound(MatrizMone)

            ' Same copy rule as in the other branch: it stops at three consecutive rows whose code
            ' and description are blank.
            For B = 1 To ULimite
                If Trim(MatrizMone(B, 1)) & Trim(MatrizMone(B, 2)) = "" Then
                    LinhasEmBranco = LinhasEmBranco + 1
                Else
                    LinhasEmBranco = 0
                End If

                If LinhasEmBranco >= 3 Then Exit For

                FRMserv.DataGridView3.Rows.Add(MatrizMone(B, 1), MatrizMone(B, 2) _
                    , MatrizMone(B, 3), MatrizMone(B, 4), MatrizMone(B, 5), MatrizMone(B, 6) _
                    , MatrizMone(B, 7), MatrizMone(B, 8))
            Next B
        End If

        Exit Sub

    End Sub

End Module
