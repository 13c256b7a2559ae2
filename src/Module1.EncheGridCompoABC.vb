' Builds the analytic cost breakdown of one composed service item and shows it in DataGridView3 of
' FRMserv. Each entry of MatrizCompo is a fixed-width record holding a type letter, an element
' code, a coefficient, a percentage index and a not-reduced flag, and the list ends at a sentinel
' entry. For each element the routine looks up the description, unit and price in the price base
' picked from the code typed in FRMserv.TextBox1. It writes one row per element into the staging
' matrix XMatrizOrc, grouped by type, and sums each row's cost into XpComp. It then appends an
' optional tax row, the composed price and a note, and copies the staging rows into the grid.
Option Strict Off
Option Explicit On

Partial Module Module1

    ''' <summary>
    ''' Needs MatrizCompo filled and ending with the sentinel entry; for 13-character EMOP codes the
    ''' records are read from file number 3, which AbreArquivosEmop13a opens first.
    ''' </summary>
    Sub EncheGridCompoABC()
        ' A sentinel in the first entry means the composition has no elements, so the grid is left
        ' as it was.
        If MatrizCompo(1) = "ZZZZZZZZZZZZZZZZZZZZ" Then
            MsgBox("A composião analítica deste item não está disponível")
            Exit Sub
        End If

        Dim Texto As String, Xregistro As String, Xelem As Integer
        Dim Xtp As String
        Dim XprcEle As Single, XcoefEle As Single, Xind As Single, XpComp As Single
        Dim Tmp As Integer, Tmp1 As Integer, LinhaPlan As Integer, Xc As Integer
        ' Besides the rows of MatrizCompo, 22 rows hold the section titles, the blank rows, the tax,
        ' the price and the note.
        Dim XMatrizOrc(UBound(MatrizCompo) + 22, 8) As String
        Dim STam As Single

        Texto = Trim(FRMserv.TextBox1.Text)
        ' The price base follows the typed code: a 13-character EMOP code reads records from a
        ' file, a 12-character one uses the EmopEle table and an SCO code uses the RioEle table.
        ' If none matches, Xtp stays Nothing and every lookup below is skipped, so descriptions
        ' and units stay blank.
        If EhCodEmop(Texto) Then
            If Len(Texto) = 13 Then Xtp = "e" : AbreArquivosEmop13a()
            If Len(Texto) = 12 Then Xtp = "E"
        End If
        ' Tested after the EMOP checks, so a code accepted by both tests ends up as F.
        If EhCodSCO(Texto) = True Then Xtp = "F"
        ' Texto is reused below for descriptions and units, so it starts empty.
        Texto = ""

        ' Setting RowCount to 1 drops the rows of an earlier display before new rows are appended.
        FRMserv.DataGridView3.RowCount = 1
        ' apresentação dos Equipamentos
        Xc = 1
        ' Row 1 holds the section title. Xc is raised twice before the first element, so row 2
        ' stays blank. Row 0 is never filled.
        XMatrizOrc(Xc, 2) = "1 - EQUIPAMENTOS"
        Xc = Xc + 1
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            ' Character 1 is the type letter. The E, M, H and R passes are identical apart from
            ' this letter, so rows come out grouped by type, in the order they occur in
            ' MatrizCompo.
            If Trim(Mid(MatrizCompo(Tmp), 1, 1)) = "E" Then      ' se elemento EQUIPAMENTOS
                Xc = Xc + 1
                ' Characters 2 to 16 hold the element code, which is also the lookup key.
                XMatrizOrc(Xc, 1) = Trim(Mid(MatrizCompo(Tmp), 2, 15))
                If Xtp = "E" Then Xelem = AchaElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(EmopEle(Xelem), 7, 40))
                ' Xregistro is pre-filled with 310 spaces because FileGet with StringIsFixedLength
                ' True reads as many characters as the string already holds. In the record, the
                ' description starts at 25, the price at 275 and the unit at 290.
                If Xtp = "e" Then Xelem = AchaElemEmop13a(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Xregistro = Space(310) : FileGet(3, Xregistro, Xelem, True) : Texto = Trim(Mid(Xregistro, 25, 250))
                If Xtp = "F" Then Xelem = AchaElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(RioEle(Xelem), 11, 100))
                ' Keeps the first character and lowercases the rest, so "AREIA GROSSA" becomes
                ' "Areia grossa". A description of two characters or fewer leaves column 2 empty.
                If Len(Texto) > 2 Then XMatrizOrc(Xc, 2) = Left(Texto, 1) & LCase((Right(Texto, Len(Texto) - 1)))
                If Xtp = "E" Then Texto = Trim(Mid(EmopEle(Xelem), 47, 5))
                If Xtp = "e" Then Texto = Trim(Mid(Xregistro, 290, 10))
                If Xtp = "F" Then Texto = Trim(Mid(RioEle(Xelem), 111, 10))
                XMatrizOrc(Xc, 3) = Texto
                If Xtp = "E" Then XprcEle = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                If Xtp = "e" Then XprcEle = XVal(Trim(Mid(Xregistro, 275, 15)))
                If Xtp = "F" Then XprcEle = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                XMatrizOrc(Xc, 4) = Format(XprcEle, "###0.0000")
                ' The coefficient sits at characters 17 to 33 and the percentage index at 34 to
                ' 50.
                XcoefEle = XVal(Trim(Mid(MatrizCompo(Tmp), 17, 17)))
                XMatrizOrc(Xc, 5) = Format(XcoefEle, "###0.00000000")
                Xind = XVal(Trim(Mid(MatrizCompo(Tmp), 34, 17)))
                XMatrizOrc(Xc, 6) = Format(Xind, "###0.00")
                ' Column 7 is the coefficient raised by the index, and column 8 is its cost.
                ' Coefficient 2, index 10 and price 5 give 2 × 1.1 = 2.2 and 2.2 × 5 = 11.0000.
                ' The unrounded product is what goes into XpComp.
                XMatrizOrc(Xc, 7) = Format(XcoefEle * (1 + Xind / 100), "###0.00000000")
                XMatrizOrc(Xc, 8) = Format(XcoefEle * (1 + Xind / 100) * XprcEle, "###0.0000")
                XpComp = XpComp + (XcoefEle * (1 + Xind / 100)) * XprcEle
            End If
        Next Tmp
        ' apresentação dos Materiais
        Xc = Xc + 2
        ' Each later section title goes two rows after the last used row, leaving one blank row
        ' before it, and another row is skipped before its elements.
        XMatrizOrc(Xc, 2) = "2 - MATERIAIS"
        Xc = Xc + 1
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(Tmp), 1, 1)) = "M" Then      ' se elemento materiais
                Xc = Xc + 1
                XMatrizOrc(Xc, 1) = Trim(Mid(MatrizCompo(Tmp), 2, 15))
                If Xtp = "E" Then Xelem = AchaElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(EmopEle(Xelem), 7, 40))
                If Xtp = "e" Then Xelem = AchaElemEmop13a(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Xregistro = Space(310) : FileGet(3, Xregistro, Xelem, True) : Texto = Trim(Mid(Xregistro, 25, 250))
                If Xtp = "F" Then Xelem = AchaElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(RioEle(Xelem), 11, 100))
                If Len(Texto) > 2 Then XMatrizOrc(Xc, 2) = Left(Texto, 1) & LCase((Right(Texto, Len(Texto) - 1)))
                If Xtp = "E" Then Texto = Trim(Mid(EmopEle(Xelem), 47, 5))
                If Xtp = "e" Then Texto = Trim(Mid(Xregistro, 290, 10))
                If Xtp = "F" Then Texto = Trim(Mid(RioEle(Xelem), 111, 10))
                XMatrizOrc(Xc, 3) = Texto
                If Xtp = "E" Then XprcEle = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                If Xtp = "e" Then XprcEle = XVal(Trim(Mid(Xregistro, 275, 15)))
                If Xtp = "F" Then XprcEle = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                XMatrizOrc(Xc, 4) = Format(XprcEle, "###0.0000")
                XcoefEle = XVal(Trim(Mid(MatrizCompo(Tmp), 17, 17)))
                XMatrizOrc(Xc, 5) = Format(XcoefEle, "###0.00000000")
                Xind = XVal(Trim(Mid(MatrizCompo(Tmp), 34, 17)))
                XMatrizOrc(Xc, 6) = Format(Xind, "###0.00")
                XMatrizOrc(Xc, 7) = Format(XcoefEle * (1 + Xind / 100), "###0.00000000")
                XMatrizOrc(Xc, 8) = Format(XcoefEle * (1 + Xind / 100) * XprcEle, "###0.0000")
                XpComp = XpComp + (XcoefEle * (1 + Xind / 100)) * XprcEle
            End If
        Next Tmp
        ' apresentação MãodeObra
        Xc = Xc + 2
        XMatrizOrc(Xc, 2) = "3 - MÃO DE OBRA"
        Xc = Xc + 1
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(Tmp), 1, 1)) = "H" Then      ' se elemento MãodeObra
                Xc = Xc + 1
                XMatrizOrc(Xc, 1) = Trim(Mid(MatrizCompo(Tmp), 2, 15))
                If Xtp = "E" Then Xelem = AchaElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(EmopEle(Xelem), 7, 40))
                If Xtp = "e" Then Xelem = AchaElemEmop13a(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Xregistro = Space(310) : FileGet(3, Xregistro, Xelem, True) : Texto = Trim(Mid(Xregistro, 25, 250))
                If Xtp = "F" Then Xelem = AchaElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(RioEle(Xelem), 11, 100))
                If Len(Texto) > 2 Then XMatrizOrc(Xc, 2) = Left(Texto, 1) & LCase((Right(Texto, Len(Texto) - 1)))
                If Xtp = "E" Then Texto = Trim(Mid(EmopEle(Xelem), 47, 5))
                If Xtp = "e" Then Texto = Trim(Mid(Xregistro, 290, 10))
                If Xtp = "F" Then Texto = Trim(Mid(RioEle(Xelem), 111, 10))
                XMatrizOrc(Xc, 3) = Texto
                If Xtp = "E" Then XprcEle = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                If Xtp = "e" Then XprcEle = XVal(Trim(Mid(Xregistro, 275, 15)))
                If Xtp = "F" Then XprcEle = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                XMatrizOrc(Xc, 4) = Format(XprcEle, "###0.0000")
                XcoefEle = XVal(Trim(Mid(MatrizCompo(Tmp), 17, 17)))
                XMatrizOrc(Xc, 5) = Format(XcoefEle, "###0.00000000")
                Xind = XVal(Trim(Mid(MatrizCompo(Tmp), 34, 17)))
                XMatrizOrc(Xc, 6) = Format(Xind, "###0.00")
                XMatrizOrc(Xc, 7) = Format(XcoefEle * (1 + Xind / 100), "###0.00000000")
                XMatrizOrc(Xc, 8) = Format(XcoefEle * (1 + Xind / 100) * XprcEle, "###0.0000")
                XpComp = XpComp + (XcoefEle * (1 + Xind / 100)) * XprcEle
            End If
        Next Tmp
        ' apresentação reutilizadas
        Xc = Xc + 2
        XMatrizOrc(Xc, 2) = "4 - RE-UTILIZADAS"
        Xc = Xc + 1
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            If Trim(Mid(MatrizCompo(Tmp), 1, 1)) = "R" Then      ' se elemento reutilizadas
                Xc = Xc + 1
                XMatrizOrc(Xc, 1) = Trim(Mid(MatrizCompo(Tmp), 2, 15))
                If Xtp = "E" Then Xelem = AchaElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(EmopEle(Xelem), 7, 40))
                If Xtp = "e" Then Xelem = AchaElemEmop13a(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Xregistro = Space(310) : FileGet(3, Xregistro, Xelem, True) : Texto = Trim(Mid(Xregistro, 25, 250))
                If Xtp = "F" Then Xelem = AchaElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))) : Texto = Trim(Mid(RioEle(Xelem), 11, 100))
                If Len(Texto) > 2 Then XMatrizOrc(Xc, 2) = Left(Texto, 1) & LCase((Right(Texto, Len(Texto) - 1)))
                If Xtp = "E" Then Texto = Trim(Mid(EmopEle(Xelem), 47, 5))
                If Xtp = "e" Then Texto = Trim(Mid(Xregistro, 290, 10))
                If Xtp = "F" Then Texto = Trim(Mid(RioEle(Xelem), 111, 10))
                XMatrizOrc(Xc, 3) = Texto
                If Xtp = "E" Then XprcEle = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                If Xtp = "e" Then XprcEle = XVal(Trim(Mid(Xregistro, 275, 15)))
                If Xtp = "F" Then XprcEle = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(Tmp), 2, 15))))
                XMatrizOrc(Xc, 4) = Format(XprcEle, "###0.0000")
                XcoefEle = XVal(Trim(Mid(MatrizCompo(Tmp), 17, 17)))
                XMatrizOrc(Xc, 5) = Format(XcoefEle, "###0.00000000")
                Xind = XVal(Trim(Mid(MatrizCompo(Tmp), 34, 17)))
                XMatrizOrc(Xc, 6) = Format(Xind, "###0.00")
                XMatrizOrc(Xc, 7) = Format(XcoefEle * (1 + Xind / 100), "###0.00000000")
                XMatrizOrc(Xc, 8) = Format(XcoefEle * (1 + Xind / 100) * XprcEle, "###0.0000")
                XpComp = XpComp + (XcoefEle * (1 + Xind / 100)) * XprcEle
            End If
        Next Tmp
        ' apresentação itens não reduzidos ( não achada a composição )
        Xc = Xc + 2
        XMatrizOrc(Xc, 2) = "4 - ITENS NÃO REDUZIDOS (não foi achada a composição)"
        Xc = Xc + 1
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            ' Tests the flag at character 51 instead of the type letter, so any element marked N
            ' is listed here, whatever its type. Its data come from MatrizPlan rather than the
            ' price base.
            If Trim(Mid(MatrizCompo(Tmp), 51, 1)) = "N" Then      ' se elemento não reduzido
                Xc = Xc + 1
                XMatrizOrc(Xc, 1) = Trim(Mid(MatrizCompo(Tmp), 2, 15))
                ' Scans MatrizPlan from index 2, skips blank lines and matches the code at
                ' characters 17 to 31. Each matching line rewrites the same grid row and adds its
                ' cost to XpComp.
                For LinhaPlan = 2 To UBound(MatrizPlan)
                    If Not Trim(MatrizPlan(LinhaPlan)) = "" Then
                        If Trim(Mid(MatrizPlan(LinhaPlan), 17, 15)) = Trim(Mid(MatrizCompo(Tmp), 2, 15)) Then
                            Texto = Trim(Mid(MatrizPlan(LinhaPlan), 32, 900))
                            ' Unlike the other sections, the description is recased here with no
                            ' minimum length.
                            XMatrizOrc(Xc, 2) = Left(Texto, 1) & LCase((Mid(Texto, 2)))
                            Texto = Trim(Mid(MatrizPlan(LinhaPlan), 932, 10))
                            XMatrizOrc(Xc, 3) = Texto
                            XprcEle = XVal(Trim(Mid(MatrizPlan(LinhaPlan), 942, 15)))
                            XMatrizOrc(Xc, 4) = Format(XprcEle, "###0.0000")
                            ' Column 5 shows the coefficient from MatrizCompo, but column 7 and
                            ' the cost use the quantity at characters 957 to 971 of the plan line.
                            ' Column 6 is fixed at 0.
                            XprcEle = XVal(Trim(Mid(MatrizCompo(Tmp), 17, 17)))
                            XMatrizOrc(Xc, 5) = Format(XprcEle, "###0.00000000")
                            XprcEle = 0
                            XMatrizOrc(Xc, 6) = Format(XprcEle, "###0.00")
                            XprcEle = XVal(Trim(Mid(MatrizPlan(LinhaPlan), 957, 15)))
                            XMatrizOrc(Xc, 7) = Format(XprcEle, "###0.00000000")
                            ' The cost multiplies the price as formatted to four decimals and
                            ' parsed back, because XprcEle now holds the quantity.
                            STam = XVal(XMatrizOrc(Xc, 4))
                            STam = STam * XprcEle
                            XMatrizOrc(Xc, 8) = Format(STam, "###0.0000")
                            XpComp = XpComp + STam
                        End If
                    End If
                Next LinhaPlan
            End If
        Next Tmp
        ' totaliza custo composição
        XpComp = Int(XpComp * 100) / 100
        ' The total above is truncated to cents, since Int floors (123.456 becomes 123.45). STam
        ' is reset because it still holds the last not-reduced cost. It stays 0 when no tax row
        ' exists.
        STam = 0
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            ' A tax row appears when characters 2 to 10 of an element code are TRI000050. The tax
            ' is 7.12% of the truncated total, also truncated to cents: a total of 1000.49 gives
            ' 71.234888, then 71.23.
            If Trim(Mid(MatrizCompo(Tmp), 2, 9)) = "TRI000050" Then
                Xc = Xc + 2
                XMatrizOrc(Xc, 2) = "4 - DIVERSOS"
                Xc = Xc + 2
                XMatrizOrc(Xc, 1) = "TRI000050"
                XMatrizOrc(Xc, 2) = "tributos sobre faturamento"
                XMatrizOrc(Xc, 3) = "%"
                XMatrizOrc(Xc, 4) = "7.12"
                XMatrizOrc(Xc, 7) = Format(XpComp, "###0.00")
                ' When several entries carry TRI000050, each adds its own section, but STam is
                ' recomputed from the same XpComp, so the tax reaches the total only once.
                STam = Int(0.0712 * XpComp * 100) / 100
                XMatrizOrc(Xc, 8) = Format(STam, "###0.00")
            End If
        Next Tmp
        ' Adds the tax, or 0, to give the composed price. Column 7 of the tax row shows the base
        ' before tax.
        XpComp = XpComp + STam
        ' escreve Preço Composto
        Xc = Xc + 2
        ' The "***" in column 2 keeps the price row from counting as blank in the copy loop below.
        XMatrizOrc(Xc, 2) = "***"
        XMatrizOrc(Xc, 6) = "PREÇO"
        XMatrizOrc(Xc, 7) = "COMPOSTO"
        XMatrizOrc(Xc, 8) = Format(XpComp, "###0.00")
        Xc = Xc + 2
        Texto = ""
        For Tmp = 1 To UBound(MatrizCompo)
            If MatrizCompo(Tmp) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            ' Codes of V entries are joined with two spaces each to form the note text. With none,
            ' no note is written and the rows after the price stay blank.
            If Trim(Mid(MatrizCompo(Tmp), 1, 1)) = "V" Then
                Texto = Texto & Trim(Mid(MatrizCompo(Tmp), 2, 15)) & "  "
            End If
        Next Tmp
        If Texto = "" Then
        Else
            ' The codes themselves go in column 2 of the following row.
            XMatrizOrc(Xc, 1) = "Obs :"
            XMatrizOrc(Xc, 2) = "Quantidades corrigidas devido a eventuais "
            XMatrizOrc(Xc + 1, 2) = Texto
        End If

        ' Copies staging rows until three rows in a row are blank in both code and description.
        ' The layout above leaves at most two such rows (an empty section gives a title, two
        ' blanks, then the next title), so the third marks the end of the used rows and is not
        ' added.
        For Tmp = 1 To UBound(XMatrizOrc)
            If Trim(XMatrizOrc(Tmp, 1)) & Trim(XMatrizOrc(Tmp, 2)) = "" Then
                Tmp1 = Tmp1 + 1
            Else
                Tmp1 = 0
            End If
            If Tmp1 >= 3 Then Exit Sub
            ' All eight cells are passed as the strings formatted above.
            FRMserv.DataGridView3.Rows.Add(XMatrizOrc(Tmp, 1), XMatrizOrc(Tmp, 2), XMatrizOrc(Tmp, 3), XMatrizOrc(Tmp, 4), XMatrizOrc(Tmp, 5), XMatrizOrc(Tmp, 6), XMatrizOrc(Tmp, 7), XMatrizOrc(Tmp, 8))
        Next Tmp


    End Sub

End Module
