' Exports service data to new Excel workbooks started through COM automation. Each workbook stays
' hidden while it is filled, is shown to the user at the end, and its references are then
' released. All three routines read fixed-width text records from shared module arrays by
' character position and write cells one at a time. The lookup table and the offsets are chosen
' per code by the EMOP and SCO tests, or by the module-wide Sistema letter. The selection export
' switches the shared month bases to each code's own month, reloading data when a month changes,
' and restores them afterwards.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module Module1

    ''' <summary>
    ''' The body writes one block per selected code. Each block has a bold title row with code,
    ''' description and unit, a row of column titles, four element sections by type letter (E, M, H,
    ''' R) and a bold SOMA total. Price, quantity and percentage are written as formatted text,
    ''' while columns G and H get formulas built from them.
    ''' </summary>
    Sub EncheCompoNoExcel()
        Return
        ' linhaIni is the row of the current composition's first element, and stays 0 until one is
        ' written. It is reset after each total.
        Dim i, k, firstref, linhaIni As Integer

        Dim cod As String
        Dim des As String
        Dim unid As String
        ' linha is the next sheet row to write. It starts at 1 and only grows, so the blocks stack
        ' downward.
        Dim linha As Long = 1
        Dim formula As String
        Dim Custo As String

        Dim xlApp As Excel.Application
        Dim xlWbk As Excel.Workbook
        Dim acrest As Single, qCorr As Single, prfinal As Single, qtdelem As Single, prUnit As Single, total As Single, relat As Single
        xlApp = CreateObject("Excel.Application")
        xlWbk = xlApp.Workbooks.Add()


        ' The first blank slot in MatrizSel ends the scan, so any entries after a gap are ignored.
        For i = 1 To UBound(MatrizSel)
            If Trim(MatrizSel(i)) = "" Then Exit For
            cod = Trim(MatrizSel(i))
            Custo = ""
            ' Custo ends as "E", "F" or "". A code passing both tests becomes "F", because the SCO
            ' test runs second.
            If EhCodEmop(cod) Then Custo = "E"
            If EhCodSCO(cod) Then Custo = "F"
            ' MatrizCompo is filled here for the chosen table and read by the four section loops.
            ' A code of neither kind jumps to PROX before MatrizCompo is read.
            If Custo = "F" Then
                EncheMatrizCompoSCO(cod)
            ElseIf Custo = "E" Then
                EncheMatrizCompoEmop(cod)
            End If

            If Custo = "F" Then
                firstref = AchaRF(cod)
                If firstref > 0 Then
                    ' A RioSer record holds the description from character 12 for up to 1800
                    ' characters, then the unit in the 10 characters from 1812.
                    des = Trim(Mid(RioSer(firstref), 12, 1800))
                    unid = Trim(Mid(RioSer(firstref), 1812, 10))
                End If
            End If
            If Custo = "E" Then
                firstref = AchaRe(cod)
                If firstref > 0 Then
                    ' An EmopSER record holds the description in characters 13 to 212 and the unit
                    ' in the 10 characters from 213.
                    des = Trim(Mid(EmopSER(firstref), 13, 200))
                    unid = Trim(Mid(EmopSER(firstref), 213, 10))
                End If
            End If
            'Insere o codigo do serviço na primeira coluna, e na segunda coloca a sua descrição para a composição selecionada
            xlApp.Range("A" & linha).Select()
            xlApp.ActiveCell.Value = cod
            xlApp.ActiveCell.Font.Bold = True
            ' An unrecognised code gets only its title row plus the message. linha then moves by
            ' 3, leaving two blank rows before the next block.
            If Custo = "" Or firstref < 0 Then
                xlApp.Range("B" & linha).Select()
                xlApp.ActiveCell.Value = "composição não encontrada"
                xlApp.ActiveCell.Font.Bold = True
                'prox. linha
                linha = linha + 3
                GoTo PROX
            Else
                xlApp.Range("B" & linha).Select()
                xlApp.ActiveCell.Value = des
                xlApp.ActiveCell.Font.Bold = True
                xlApp.Range("C" & linha).Select()
                xlApp.ActiveCell.Value = unid
                xlApp.ActiveCell.Font.Bold = True
                ' firstref is reused below as the index of each element record.
                firstref = 0
            End If

            ' Layout for a title at row r: column titles go at r+1, row r+2 stays blank, and the
            ' section heading goes at r+3. For the first block that puts the titles on row 2, the
            ' heading on row 4 and the first equipment on row 5.
            linha = linha + 1
            xlApp.Range("A" & linha).Select()
            xlApp.ActiveCell.Value = "codigo"
            xlApp.Range("B" & linha).Select()
            xlApp.ActiveCell.Value = "descrição"
            xlApp.Range("C" & linha).Select()
            xlApp.ActiveCell.Value = "unid"
            xlApp.Range("D" & linha).Select()
            xlApp.ActiveCell.Value = "pr unit"
            xlApp.Range("E" & linha).Select()
            xlApp.ActiveCell.Value = "quantidade"
            xlApp.Range("F" & linha).Select()
            xlApp.ActiveCell.Value = "acrescimo %"
            xlApp.Range("G" & linha).Select()
            xlApp.ActiveCell.Value = "quant corrigida"
            xlApp.Range("H" & linha).Select()
            xlApp.ActiveCell.Value = "pr final"
            'PROCURA OS ELEMENTOS DA COMPOSIÇÃO NA MatrizCompo e grava no xls
            linha = linha + 1

            'equiptos e materiais
            linha = linha + 1
            xlApp.Range("B" & linha).Select()
            xlApp.ActiveCell.Value = "1 - EQUIPAMENTOS"
            ' Each section loop scans the whole MatrizCompo up to the sentinel and keeps only rows
            ' with its own type letter. Elements are therefore grouped by type whatever their
            ' order in the array.
            For k = 1 To UBound(MatrizCompo)
                ' The sentinel must match exactly: twenty Z characters with no padding.
                If MatrizCompo(k) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                If Trim(Mid(MatrizCompo(k), 1, 1)) = "E" Then
                    linha = linha + 1
                    xlApp.Range("A" & linha).Select()
                    ' MatrizCompo rows are laid out as: character 1 type letter, 2–16 element
                    ' code, 17–33 quantity, 34–50 percentage.
                    xlApp.ActiveCell.Value = Trim(Mid(MatrizCompo(k), 2, 15))
                    If Custo = "E" Then
                        firstref = AchaElemEmop(Trim(Mid(MatrizCompo(k), 2, 15)))
                        ' Element descriptions are EmopEle characters 7–46, or RioEle characters
                        ' 11–110.
                        des = Trim(Mid(EmopEle(firstref), 7, 40))
                    End If
                    If Custo = "F" Then
                        firstref = AchaElemSCO(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(RioEle(firstref), 11, 100))
                    End If
                    xlApp.Range("B" & linha).Select()
                    ' Keeps the first letter and lower-cases the rest, so "CIMENTO PORTLAND"
                    ' becomes "Cimento portland".
                    xlApp.ActiveCell.Value = Left(des, 1) & LCase(Mid(des, 2))
                    If Custo = "E" Then
                        ' des is reused for the unit: 5 characters from 47 in EmopEle, or 10 from
                        ' 111 in RioEle.
                        des = Trim(Mid(EmopEle(firstref), 47, 5))
                    End If
                    If Custo = "F" Then
                        des = Trim(Mid(RioEle(firstref), 111, 10))
                    End If

                    xlApp.Range("C" & linha).Select()
                    xlApp.ActiveCell.Value = des

                    If Custo = "E" Then
                        ' The unit price comes from a separate lookup by element code and is
                        ' passed through XVal before formatting.
                        prUnit = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    If Custo = "F" Then
                        prUnit = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    xlApp.Range("D" & linha).Select()
                    ' Format returns text with four decimals, using the locale's decimal
                    ' separator.
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    prfinal = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 17, 17)))
                    xlApp.Range("E" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    qtdelem = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 34, 17)))
                    xlApp.Range("F" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.00")
                    acrest = prUnit
                    ' The corrected quantity is the quantity raised by the percentage. For
                    ' quantity 2 and 10%, total is 0.2 and qCorr is 2.2. Column G holds the same
                    ' rule as a formula.
                    total = acrest * qtdelem / 100
                    qCorr = qtdelem + total

                    ' Str gives a leading space for positive numbers, hence Trim. With linha 10
                    ' this builds "=E10*(1+F10/100)".
                    formula = "=E" & Trim(Str(linha)) & "*(1+F" & Trim(Str(linha)) & "/100)"
                    xlApp.Range("G" & linha).Select()
                    xlApp.ActiveCell.Value = formula

                    ' Column H is G times D. With D at 5 and G at 2.2 the cell shows 11.
                    total = prfinal * qCorr
                    formula = "=G" & Trim(Str(linha)) & "*D" & Trim(Str(linha))
                    xlApp.Range("H" & linha).Select()
                    xlApp.ActiveCell.Value = formula
                    'define a primeira linha que será usada para calcular o total
                    If linhaIni = 0 Then linhaIni = linha
                    'total de cada tipo
                    relat = relat + total
                End If
            Next k

            ' Adding 2 leaves one blank row before the next section heading.
            linha = linha + 2
            xlApp.Range("B" & linha).Select()
            xlApp.ActiveCell.Value = "2 - MATERIAIS"
            ' Same steps as the equipment loop, for type M rows.
            For k = 1 To UBound(MatrizCompo)
                If MatrizCompo(k) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                If Trim(Mid(MatrizCompo(k), 1, 1)) = "M" Then
                    linha = linha + 1
                    xlApp.Range("A" & linha).Select()
                    xlApp.ActiveCell.Value = Trim(Mid(MatrizCompo(k), 2, 15))
                    If Custo = "E" Then
                        firstref = AchaElemEmop(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(EmopEle(firstref), 7, 40))
                    End If
                    If Custo = "F" Then
                        firstref = AchaElemSCO(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(RioEle(firstref), 11, 100))
                    End If
                    xlApp.Range("B" & linha).Select()
                    xlApp.ActiveCell.Value = Left(des, 1) & LCase(Mid(des, 2))
                    If Custo = "E" Then
                        des = Trim(Mid(EmopEle(firstref), 47, 5))
                    End If
                    If Custo = "F" Then
                        des = Trim(Mid(RioEle(firstref), 111, 10))
                    End If
                    xlApp.Range("C" & linha).Select()
                    xlApp.ActiveCell.Value = des

                    If Custo = "E" Then
                        prUnit = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    If Custo = "F" Then
                        prUnit = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    xlApp.Range("D" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    prfinal = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 17, 17)))
                    xlApp.Range("E" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    qtdelem = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 34, 17)))
                    xlApp.Range("F" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.00")
                    acrest = prUnit
                    total = acrest * qtdelem / 100
                    qCorr = qtdelem + total

                    formula = "=E" & Trim(Str(linha)) & "*(1+F" & Trim(Str(linha)) & "/100)"
                    xlApp.Range("G" & linha).Select()
                    xlApp.ActiveCell.Value = formula

                    total = prfinal * qCorr
                    formula = "=G" & Trim(Str(linha)) & "*D" & Trim(Str(linha))
                    xlApp.Range("H" & linha).Select()
                    xlApp.ActiveCell.Value = formula
                    'define a primeira linha que será usada para calcular o total
                    If linhaIni = 0 Then linhaIni = linha
                    'total de cada tipo
                    relat = relat + total
                End If
            Next k

            linha = linha + 2
            xlApp.Range("B" & linha).Select()
            xlApp.ActiveCell.Value = "3 - MAO DE OBRA"
            ' Same steps as the equipment loop, for type H rows.
            For k = 1 To UBound(MatrizCompo)
                If MatrizCompo(k) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                If Trim(Mid(MatrizCompo(k), 1, 1)) = "H" Then
                    linha = linha + 1
                    xlApp.Range("A" & linha).Select()
                    xlApp.ActiveCell.Value = Trim(Mid(MatrizCompo(k), 2, 15))
                    If Custo = "E" Then
                        firstref = AchaElemEmop(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(EmopEle(firstref), 7, 40))
                    End If
                    If Custo = "F" Then
                        firstref = AchaElemSCO(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(RioEle(firstref), 11, 100))
                    End If
                    xlApp.Range("B" & linha).Select()
                    xlApp.ActiveCell.Value = Left(des, 1) & LCase(Mid(des, 2))
                    If Custo = "E" Then
                        des = Trim(Mid(EmopEle(firstref), 47, 5))
                    End If
                    If Custo = "F" Then
                        des = Trim(Mid(RioEle(firstref), 111, 10))
                    End If
                    xlApp.Range("C" & linha).Select()
                    xlApp.ActiveCell.Value = des

                    If Custo = "E" Then
                        prUnit = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    If Custo = "F" Then
                        prUnit = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    xlApp.Range("D" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    prfinal = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 17, 17)))
                    xlApp.Range("E" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    qtdelem = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 34, 17)))
                    xlApp.Range("F" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.00")
                    acrest = prUnit
                    total = acrest * qtdelem / 100
                    qCorr = qtdelem + total

                    formula = "=E" & Trim(Str(linha)) & "*(1+F" & Trim(Str(linha)) & "/100)"
                    xlApp.Range("G" & linha).Select()
                    xlApp.ActiveCell.Value = formula

                    total = prfinal * qCorr
                    formula = "=G" & Trim(Str(linha)) & "*D" & Trim(Str(linha))
                    xlApp.Range("H" & linha).Select()
                    xlApp.ActiveCell.Value = formula
                    'define a primeira linha que será usada para calcular o total
                    If linhaIni = 0 Then linhaIni = linha
                    'total de cada tipo
                    relat = relat + total
                End If
            Next k

            linha = linha + 2
            xlApp.Range("B" & linha).Select()
            xlApp.ActiveCell.Value = "4 - REUTILIZADAS"
            ' Same steps as the equipment loop, for type R rows.
            For k = 1 To UBound(MatrizCompo)
                If MatrizCompo(k) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                If Trim(Mid(MatrizCompo(k), 1, 1)) = "R" Then
                    linha = linha + 1
                    xlApp.Range("A" & linha).Select()
                    xlApp.ActiveCell.Value = Trim(Mid(MatrizCompo(k), 2, 15))
                    If Custo = "E" Then
                        firstref = AchaElemEmop(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(EmopEle(firstref), 7, 40))
                    End If
                    If Custo = "F" Then
                        firstref = AchaElemSCO(Trim(Mid(MatrizCompo(k), 2, 15)))
                        des = Trim(Mid(RioEle(firstref), 11, 100))
                    End If
                    xlApp.Range("B" & linha).Select()
                    xlApp.ActiveCell.Value = Left(des, 1) & LCase(Mid(des, 2))
                    If Custo = "E" Then
                        des = Trim(Mid(EmopEle(firstref), 47, 5))
                    End If
                    If Custo = "F" Then
                        des = Trim(Mid(RioEle(firstref), 111, 10))
                    End If
                    xlApp.Range("C" & linha).Select()
                    xlApp.ActiveCell.Value = des

                    If Custo = "E" Then
                        prUnit = XVal(AchaPrixElemEmop(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    If Custo = "F" Then
                        prUnit = XVal(AchaPrixElemSCO(Trim(Mid(MatrizCompo(k), 2, 15))))
                    End If
                    xlApp.Range("D" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    prfinal = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 17, 17)))
                    xlApp.Range("E" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.0000")
                    qtdelem = prUnit

                    prUnit = XVal(Trim(Mid(MatrizCompo(k), 34, 17)))
                    xlApp.Range("F" & linha).Select()
                    xlApp.ActiveCell.Value = Format(prUnit, "###0.00")
                    acrest = prUnit
                    total = acrest * qtdelem / 100
                    qCorr = qtdelem + total

                    formula = "=E" & Trim(Str(linha)) & "*(1+F" & Trim(Str(linha)) & "/100)"
                    xlApp.Range("G" & linha).Select()
                    xlApp.ActiveCell.Value = formula

                    total = prfinal * qCorr
                    formula = "=G" & Trim(Str(linha)) & "*D" & Trim(Str(linha))
                    xlApp.Range("H" & linha).Select()
                    xlApp.ActiveCell.Value = formula
                    'define a primeira linha que será usada para calcular o total
                    If linhaIni = 0 Then linhaIni = linha
                    'total de cada tipo
                    relat = relat + total
                End If
            Next k


            linha = linha + 2
            relat = Int(relat * 100) / 100
            xlApp.Range("H" & linha).Select()
            ' Sums column H from the first item down to the row above the total; the heading and
            ' blank rows in between have no H value. With no item, the row above alone is summed.
            If linhaIni = 0 Then linhaIni = linha - 1
            ' SOMA is the Portuguese name of SUM. With the first element on row 5 and the total on
            ' row 22, this builds "=SOMA(H5:H21)".
            formula = "=SOMA(H" & Trim(Str(linhaIni)) & ":H" & Trim(Str(linha - 1)) & ")"
            xlApp.ActiveCell.Value = formula
            xlApp.ActiveCell.Font.Bold = True
            xlApp.Range("G" & linha).Select()
            xlApp.ActiveCell.Value = "TOTAL:"
            xlApp.ActiveCell.Font.Bold = True
            ' The reset makes the next composition's range start at its own first element, not at
            ' this one's.
            linhaIni = 0
            relat = 0
            ' Adding 3 leaves two blank rows before the next block's title.
            linha = linha + 3
' Unrecognised codes land here with linha already advanced past their message row.
PROX:

        Next i

        ' Replaces every "=" with itself across all cells, so Excel re-enters the contents of each
        ' cell holding one, including the SOMA and E/F/G formulas written above.
        xlApp.Cells.Select()
        xlApp.Selection.Replace(What:="=", Replacement:="=", MatchCase:=False, _
            SearchFormat:=False, ReplaceFormat:=False)


        xlApp.Range("A1").Select()

        ' Excel is shown only once the sheet is complete. Setting the references to Nothing
        ' afterwards releases them but leaves Excel open for the user.
        xlApp.Visible = True

        FRMserv.Cursor = System.Windows.Forms.Cursors.Default

        xlWbk = Nothing
        xlApp = Nothing

    End Sub

    ''' <summary>
    ''' One sheet with the system and month base in the title row, then code, description, unit
    ''' and price of every service of the current system.
    ''' </summary>
    Sub CatalogoNoExcel()
        Dim xlApp As Excel.Application
        Dim k, n As Integer
        Dim cod, des, unid, prix, t As String
        xlApp = CreateObject("Excel.Application")
        xlApp.Workbooks.Add()
        xlApp.Range("A1").Value = FRMserv.TextBox5.Text
        xlApp.Range("B1").Value = FRMserv.TextBox2.Text
        ' n is the record count of the table for the current Sistema letter. Any other letter
        ' leaves n at 0, so only row 1 is written.
        If Sistema = "E" Then n = UBound(EmopSER)
        ' For "e" the records come from file number 1 opened by AbreArquivosEmop13a. Records are
        ' 350 characters, so a 35000-byte file gives n = 100.
        If Sistema = "e" Then AbreArquivosEmop13a() : n = LOF(1) / 350
        If Sistema = "F" Then n = UBound(RioSer)
        If Sistema = "S" Then n = UBound(SnpServ)
        For k = 1 To n
            ' The code is built as characters 2–7, a dot, then characters 8–12 of the record.
            If Sistema = "E" Then cod = Mid(EmopSER(k), 2, 6) & "." & Mid(EmopSER(k), 8, 5)
            If Sistema = "e" Then
                ' t is pre-sized to 350 because FileGet with StringIsFixedLength True reads Len(t)
                ' characters of record k, with no length prefix.
                t = Space(350)
                FileGet(1, t, k, True)
                cod = Trim(Mid(t, 2, 13))
            End If
            ' The SCO code is characters 2–11 of the record, passed through ConfiguraCodSCO.
            If Sistema = "F" Then cod = ConfiguraCodSCO(Mid(RioSer(k), 2, 10))
            If Sistema = "S" Then cod = Trim(Mid(SnpServ(k), 2, 15))
            ' Cleared before each call, so a code whose lookup sets nothing gets blank cells
            ' instead of the previous row's values.
            des = "" : unid = "" : prix = ""
            AchaServico(cod, des, unid, prix)
            ' k + 1 puts record 1 on row 2, below the title row.
            xlApp.Range("A" & k + 1).Value = cod
            xlApp.Range("B" & k + 1).Value = des
            xlApp.Range("C" & k + 1).Value = unid
            xlApp.Range("D" & k + 1).Value = prix
        Next
        ' Shows the finished sheet, then drops the reference without closing Excel.
        xlApp.Visible = True
        xlApp = Nothing
    End Sub

    ''' <summary>
    ''' One sheet with a row per selected code, up to the first blank slot: code, month base kept
    ''' with it, description, unit and price at that month. The months in use are put back after.
    ''' </summary>
    Sub ArquivoSelNoExcel()
        Dim xlApp As Excel.Application
        Dim i As Integer
        Dim cod, des, unid, prix, mes As String
        ' Copies of the month bases in use, taken before the loop changes them, so they can be put
        ' back afterwards.
        Dim mesE As String = MesbaseE, mesF As String = MesbaseF, mesS As String = MesbaseS
        ' An empty first slot means nothing is selected. The routine stops before Excel is
        ' started.
        If Trim(MatrizSel(1)) = "" Then MsgBox("Nenhum item selecionado") : Exit Sub
        xlApp = CreateObject("Excel.Application")
        xlApp.Workbooks.Add()
        For i = 1 To UBound(MatrizSel)
            If Trim(MatrizSel(i)) = "" Then Exit For
            ' Each MatrizSel entry holds the code in characters 1–15 and its month base in
            ' characters 16–20.
            cod = Trim(Mid(MatrizSel(i), 1, 15))
            mes = Trim(Mid(MatrizSel(i), 16, 5))
            ' The EMOP month is set with no reload. Only 13-character EMOP codes also reopen the
            ' EMOP files, after MesbaseE has been set.
            If EhCodEmop(cod) Then MesbaseE = mes
            If EhCodEmop(cod) And Len(cod) = 13 Then AbreArquivosEmop13a()
            ' SCO and SINAPI data are reloaded only when the entry's month differs from the one
            ' loaded. With month A in use and entries A, A, B, this reloads once.
            If EhCodSCO(cod) And mes <> MesbaseF Then MesbaseF = mes : CarregaSCO()
            If EhCodSINAPI(cod) And mes <> MesbaseS Then MesbaseS = mes : CarregaSinapi()
            des = "" : unid = "" : prix = ""
            AchaServico(cod, des, unid, prix)
            ' No title row here, so entry i goes on row i. Column B takes the month straight from
            ' the entry text.
            xlApp.Range("A" & i).Value = cod
            xlApp.Range("B" & i).Value = Trim(Mid(MatrizSel(i), 16, 5))
            xlApp.Range("C" & i).Value = des
            xlApp.Range("D" & i).Value = unid
            xlApp.Range("E" & i).Value = prix
        Next
        ' MesbaseE is simply restored, while SCO and SINAPI are reloaded only if the loop left a
        ' different month loaded.
        MesbaseE = mesE
        If MesbaseF <> mesF Then MesbaseF = mesF : CarregaSCO()
        If MesbaseS <> mesS Then MesbaseS = mesS : CarregaSinapi()
        ' When the current system is "e", the EMOP files are reopened under the restored MesbaseE,
        ' since the loop may have reopened them under another month.
        If Sistema = "e" Then AbreArquivosEmop13a()
        xlApp.Visible = True
        xlApp = Nothing
    End Sub

End Module
