' Builds an analytic cost breakdown for one item and shows it in DataGridView3 on FRMserv. Entries
' come from the module-level MatrizCompo, and each one's description, unit and unit price are read
' from record file 3 through AchaElemEmop13a. The entries are laid out in four sections by a
' one-letter type code (E, M, H, R), with a cost for each line, all in the string array Matriz.
' Rows held in MatrizNaoReduzidos, a composed total and the adopted price p are then appended
' before Matriz is copied row by row into the grid.
Partial Module Module1

    Public Sub EncheGridCompo13a(ByVal p)
        Dim LinhasEmBranco As Integer

        Dim Registro As String
        Dim descricao As String
        Dim NumEle As Integer

        Dim Recno As Integer
        Dim TemNaoReduzidos As Boolean
        ' Rows and columns are used from 1, so row 0 and column 0 stay empty; the row capacity
        ' follows the size of MatrizCompo and MatrizNaoReduzidos, with 18 rows for the section
        ' titles, the blank rows and the two prices.
        Dim Matriz(UBound(MatrizCompo) + UBound(MatrizNaoReduzidos) + 18, 8) As String
        Dim PrecoUnitario As Single
        Dim Produtividade As Single
        Dim desoneracao As String
        Dim CustoImediato As Single
        Dim Perda As Single
        Dim totalcomposto As Single
        Dim II As Integer

        ' The string of Z characters is the end marker for MatrizCompo entries. If the first entry
        ' is the marker, there is nothing to show, so the grid is left as it was.
        If MatrizCompo(1) = "ZZZZZZZZZZZZZZZZZZZZ" Then
            MsgBox("A composião analítica deste item não está disponível")
            Exit Sub
        End If

        ' Setting RowCount to 1 drops the rows from any earlier call before new rows are added.
        FRMserv.DataGridView3.RowCount = 1
        ' Because desoneracao is fixed at "e", the materials loop always replaces its description
        ' with the unit before filling column 3.
        desoneracao = "e"

        ' The title goes in row 1 and Recno is then advanced twice before the first entry, so one
        ' blank row separates each title from its entries.
        Recno = 1
        Matriz(Recno, 2) = "1 - EQUIPAMENTOS"
        Recno = Recno + 1

        ' Each section scans the whole of MatrizCompo up to the end marker and keeps only entries
        ' of its own type. In an entry, character 1 is the type, 2-16 the code, 17-33 the quantity
        ' and 34-37 the loss percentage.
        For II = 1 To UBound(MatrizCompo)
            If MatrizCompo(II) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(II), 1, 1)) = "E" Then
                Recno = Recno + 1
                Matriz(Recno, 1) = Trim(Mid(MatrizCompo(II), 2, 15))
                ' NumEle is the record number in file 3 for the element code, as returned by
                ' AchaElemEmop13a.
                NumEle = AchaElemEmop13a(Trim(Mid(MatrizCompo(II), 2, 15)))
                Registro = Space(310)
                ' This reads fixed-length record NumEle from file number 3, which must already be
                ' open. In the 310-character record, characters 25-274 hold the description,
                ' 275-289 the unit price and 290-299 the unit.
                FileGet(3, Registro, NumEle, True)
                descricao = Trim(Mid(Registro, 25, 250))
                ' The description is shown with only its first letter kept as stored and the rest
                ' lower-cased.
                Matriz(Recno, 2) = Left(descricao, 1) & LCase(Mid(descricao, 2))
                Matriz(Recno, 3) = Trim(Mid(Registro, 290, 10))
                PrecoUnitario = XVal(Trim(Mid(Registro, 275, 15)))
                Matriz(Recno, 4) = Format(PrecoUnitario, "###0.00000000")

                Produtividade = XVal(Trim(Mid(MatrizCompo(II), 17, 17)))
                Matriz(Recno, 5) = Format(Produtividade, "###0.00000000")
                Perda = XVal(Trim(Mid(MatrizCompo(II), 34, 4)))
                Matriz(Recno, 6) = Format(Perda, "###0.00")

                CustoImediato = Produtividade * Perda / 100

                Matriz(Recno, 7) = Format(Produtividade + CustoImediato, "###0.00000000")

                ' CustoImediato is reused: it now holds the line cost, which is what gets added to
                ' the running total.
                CustoImediato = PrecoUnitario * (Produtividade + CustoImediato)
                Matriz(Recno, 8) = Format(CustoImediato, "###0.0000")
                ' totalcomposto is not reset between sections, so it sums the line costs of all
                ' four sections.
                totalcomposto = totalcomposto + CustoImediato
            End If

        Next

        ' Advancing by 2 leaves one blank row before the next section title.
        Recno = Recno + 2
        Matriz(Recno, 2) = "2 - MATERIAIS"
        Recno = Recno + 1
        For II = 1 To UBound(MatrizCompo)
            If MatrizCompo(II) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(II), 1, 1)) = "M" Then
                Recno = Recno + 1
                Matriz(Recno, 1) = Trim(Mid(MatrizCompo(II), 2, 15))
                NumEle = AchaElemEmop13a(Trim(Mid(MatrizCompo(II), 2, 15)))
                Registro = Space(310)
                FileGet(3, Registro, NumEle, True)
                descricao = Trim(Mid(Registro, 25, 250))
                ' A description of two characters or fewer leaves column 2 empty for that row.
                If Len(descricao) > 2 Then Matriz(Recno, 2) = Left(descricao, 1) & LCase(Right(descricao, Len(descricao) - 1))
                If desoneracao = "e" Then descricao = Trim(Mid(Registro, 290, 10))
                Matriz(Recno, 3) = descricao
                PrecoUnitario = XVal(Trim(Mid(Registro, 275, 15)))
                ' Material prices are shown with four decimals, while equipment prices use eight.
                Matriz(Recno, 4) = Format(PrecoUnitario, "###0.0000")
                Produtividade = XVal(Trim(Mid(MatrizCompo(II), 17, 17)))
                Matriz(Recno, 5) = Format(Produtividade, "###0.00000000")
                Perda = XVal(Trim(Mid(MatrizCompo(II), 34, 4)))
                Matriz(Recno, 6) = Format(Perda, "###0.00")

                CustoImediato = Produtividade * Perda / 100
                Matriz(Recno, 7) = Format(Produtividade + CustoImediato, "###0.00000000")

                CustoImediato = PrecoUnitario * (Produtividade + CustoImediato)
                Matriz(Recno, 8) = Format(CustoImediato, "###0.0000")
                totalcomposto = totalcomposto + CustoImediato
            End If
        Next
        Recno = Recno + 2
        Matriz(Recno, 2) = "3 - MÃO DE OBRA"

        Recno = Recno + 1
        For II = 1 To UBound(MatrizCompo)
            If MatrizCompo(II) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(II), 1, 1)) = "H" Then
                Recno = Recno + 1
                Matriz(Recno, 1) = Trim(Mid(MatrizCompo(II), 2, 15))
                NumEle = AchaElemEmop13a(Trim(Mid(MatrizCompo(II), 2, 15)))
                Registro = Space(310)
                FileGet(3, Registro, NumEle, True)
                descricao = Trim(Mid(Registro, 25, 250))
                Matriz(Recno, 2) = Left(descricao, 1) & LCase(Mid(descricao, 2))
                Matriz(Recno, 3) = Trim(Mid(Registro, 290, 10))
                PrecoUnitario = XVal(Trim(Mid(Registro, 275, 15)))
                Matriz(Recno, 4) = Format(PrecoUnitario, "###0.0000")
                Produtividade = XVal(Trim(Mid(MatrizCompo(II), 17, 17)))
                Matriz(Recno, 5) = Format(Produtividade, "###0.00000000")
                Perda = XVal(Trim(Mid(MatrizCompo(II), 34, 4)))
                Matriz(Recno, 6) = Format(Perda, "###0.00")

                CustoImediato = Produtividade * Perda / 100
                Matriz(Recno, 7) = Format(Produtividade + CustoImediato, "###0.00000000")

                CustoImediato = PrecoUnitario * (Produtividade + CustoImediato)
                Matriz(Recno, 8) = Format(CustoImediato, "###0.0000")
                totalcomposto = totalcomposto + CustoImediato
            End If
        Next
        Recno = Recno + 2
        Matriz(Recno, 2) = "4 - RE-UTILIZADAS"

        Recno = Recno + 1
        For II = 1 To UBound(MatrizCompo)
            If MatrizCompo(II) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(II), 1, 1)) = "R" Then
                Recno = Recno + 1
                Matriz(Recno, 1) = Trim(Mid(MatrizCompo(II), 2, 15))
                NumEle = AchaElemEmop13a(Trim(Mid(MatrizCompo(II), 2, 15)))
                Registro = Space(310)
                FileGet(3, Registro, NumEle, True)
                descricao = Trim(Mid(Registro, 25, 250))
                Matriz(Recno, 2) = Left(descricao, 1) & LCase(Mid(descricao, 2))
                Matriz(Recno, 3) = Trim(Mid(Registro, 290, 10))
                PrecoUnitario = XVal(Trim(Mid(Registro, 275, 15)))
                Matriz(Recno, 4) = Format(PrecoUnitario, "###0.0000")
                Produtividade = XVal(Trim(Mid(MatrizCompo(II), 17, 17)))
                Matriz(Recno, 5) = Format(Produtividade, "###0.00000000")
                Perda = XVal(Trim(Mid(MatrizCompo(II), 34, 4)))
                Matriz(Recno, 6) = Format(Perda, "###0.00")

                CustoImediato = Produtividade * Perda / 100
                Matriz(Recno, 7) = Format(Produtividade + CustoImediato, "###0.00000000")

                CustoImediato = PrecoUnitario * (Produtividade + CustoImediato)
                Matriz(Recno, 8) = Format(CustoImediato, "###0.0000")
                totalcomposto = totalcomposto + CustoImediato
            End If
        Next
        ' Int floors the sum to whole cents, so 12.3456 becomes 12.34. This is done before the
        ' non-reduced rows are added.
        totalcomposto = Int(totalcomposto * 100) / 100
        TemNaoReduzidos = False
        ' The extra section is shown if at least one row of MatrizNaoReduzidos has a non-blank
        ' code in column 1.
        For II = 1 To UBound(MatrizNaoReduzidos)
            If Trim(MatrizNaoReduzidos(II, 1)) <> "" Then
                TemNaoReduzidos = True
            End If
        Next

        If TemNaoReduzidos = False Then
        Else
            Recno = Recno + 2
            Matriz(Recno, 2) = "4 - ITENS NÃO REDUZIDOS (não foi achada a composição)"
            Recno = Recno + 1
            For II = 1 To UBound(MatrizNaoReduzidos)
                ' These rows are copied as strings without recalculation. Only column 8 is parsed
                ' with XVal and added to the total, and it is not truncated afterwards.
                If MatrizNaoReduzidos(II, 1) <> "" Then
                    Recno = Recno + 1
                    Matriz(Recno, 1) = MatrizNaoReduzidos(II, 1)
                    Matriz(Recno, 2) = MatrizNaoReduzidos(II, 2)
                    Matriz(Recno, 3) = MatrizNaoReduzidos(II, 3)
                    Matriz(Recno, 4) = MatrizNaoReduzidos(II, 4)
                    Matriz(Recno, 5) = MatrizNaoReduzidos(II, 5)
                    Matriz(Recno, 6) = MatrizNaoReduzidos(II, 6)
                    Matriz(Recno, 7) = MatrizNaoReduzidos(II, 7)
                    Matriz(Recno, 8) = MatrizNaoReduzidos(II, 8)
                    totalcomposto = totalcomposto + XVal(MatrizNaoReduzidos(II, 8))
                End If
            Next
        End If

        Recno = Recno + 2
        Matriz(Recno, 2) = "***"
        Matriz(Recno, 6) = "PREÇO"
        Matriz(Recno, 7) = "COMPOSTO"
        ' The composed price is the truncated sum of the four sections plus any non-reduced line
        ' costs.
        Matriz(Recno, 8) = Format(totalcomposto, "###0.00")

        ' A leading "R" and the character after it are removed, so "R$12.50" becomes "12.50". The
        ' result is shown unchanged as the adopted price.
        If Left(p, 1) = "R" Then p = Right(p, Len(p) - 2)
        Recno = Recno + 2
        Matriz(Recno, 2) = "***"
        Matriz(Recno, 6) = "PREÇO"
        Matriz(Recno, 7) = "ADOTADO"
        Matriz(Recno, 8) = p


        ' Rows whose first two columns are both blank count as empty. The layout never has more
        ' than two empty rows next to each other, so a third one in a row means the filled part of
        ' Matriz has ended and the method returns. The two empty rows before it have already been
        ' added to the grid.
        For II = 1 To UBound(Matriz)
            If Trim(Matriz(II, 1)) & Trim(Matriz(II, 2)) = "" Then
                LinhasEmBranco += 1
            Else
                LinhasEmBranco = 0
            End If
            If LinhasEmBranco >= 3 Then Return

            ' Each Matriz row becomes one grid row, with its eight columns in order and column 0
            ' of Matriz unused.
            FRMserv.DataGridView3.Rows.Add(Matriz(II, 1), Matriz(II, 2), Matriz(II, 3), Matriz(II, 4), Matriz(II, 5), Matriz(II, 6), Matriz(II, 7), Matriz(II, 8))
        Next


    End Sub

End Module
