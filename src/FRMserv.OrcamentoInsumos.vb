Partial Public Class FRMserv

    Private Sub Button64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button64.Click
        Dim linha As Integer
        Dim nItens As Integer
        Dim msg As String
        Dim codigo1 As String
        Dim codigoAnterior As String
        Dim EmopOk As Integer
        Dim Emop13aOk As Integer
        Dim j As Integer

        'Matriz com os insumos de todos os itens do orçamento
        Dim MatrizInsumos(10) As String

        Call recompoeMatrizPlan()

        '-------------------------------------------------------------------
        'Ok. Já temos a Matriz de itens e devemos ver se podemos prosseguir
        Emop13aOk = 0
        EmopOk = 0
        Dim qtd As String
        Dim scoOk As Integer = 0
        Dim sinapiOk As Integer = 0
        Dim valor As Double

        ' MatrizPlan(1) is the header record, always written by recompoeMatrizPlan, and
        ' MatrizPlan(2) the first item; if it is blank, the budget has no lines.
        If Trim(MatrizPlan(2)) = "" Then
            MsgBox("Nenhum orçamento carregado. Impossível prosseguir.")
            Exit Sub
        End If

        'analisando o conteúdo da matriz plan
        For Nplan = 2 To UBound(MatrizPlan)
            ' Each plan record keeps the item code in columns 17 to 31, the layout written when
            ' the plan is rebuilt after a deletion.
            codigo1 = Trim(Mid(MatrizPlan(Nplan), 17, 15))
            ' A 13-character code counts as the EMOP 13a edition and a 12-character code as plain
            ' EMOP, so the two editions count as different systems.
            If Len(codigo1) = 13 And EhCodEmop(codigo1) Then Emop13aOk = 1
            If Len(codigo1) = 12 And EhCodEmop(codigo1) Then EmopOk = 1
            If EhCodSCO(codigo1) = True Then scoOk = 1
            If EhCodSINAPI(codigo1) = True Then sinapiOk = 1
        Next Nplan

        If (sinapiOk = 1) And (Emop13aOk + EmopOk + scoOk) = 0 Then
            msg = "Função não disponível para o sistema SINAPI"
            MsgBox(msg, MsgBoxStyle.Information, "INSUMOS DO ORÇAMENTO")

            Exit Sub
        End If

        ' More than one flag set means the budget mixes systems, so the inputs cannot be priced
        ' from one base.
        If (Emop13aOk + EmopOk + scoOk + sinapiOk) > 1 Then
            msg = "Seu orçamento apresenta itens de sistemas diferentes. ("
            If Emop13aOk = 1 Then msg += " *EMOP13a edição* "
            If EmopOk = 1 Then msg += "  *EMOP* "
            If scoOk = 1 Then msg += "  *SCO* "
            If sinapiOk = 1 Then msg += "  *SINAPI* "
            msg += " )"
            msg += Ch
            msg = msg & "Esta função está disponível apenas para sistemas compostos com um sistema único" & Ch
            msg += "Impossível prosseguir"
            MsgBox(msg, MsgBoxStyle.Information, "INSUMOS DO ORÇAMENTO")

            Exit Sub
        End If
        ' The inputs are priced in the budget's own system, whatever page 1 shows: page 1 is
        ' switched to it, as TipoElemEmop reads Sistema and EncheGridCompoABC the code shown.
        If EmopOk = 1 Then TrocaSistema("E")
        If Emop13aOk = 1 Then TrocaSistema("e")
        If scoOk = 1 Then TrocaSistema("F")

        '-----------------------------------------------------------------------------------------------------
        'Look. A matriz itens contem itens de um único sistema (Emop, SCO, ou Sinapi). Podemos prosseguir

        '--------------------------------------------------------------------------------------
        'Apresentando o mês base do orçamento e os meses base do sistema
        msg = "Seu orçamento será apresentado composto por seus insumos básicos, com preços calculados de acordo com "
        msg = msg & " o mês atual de SEU SISTEMA :" & Ch & Ch
        ' Header columns 987 to 990 hold the base month as MMYY and are shown as MM/YY; for
        ' example "0314" is shown as "03/14".
        msg = msg & "mês base de seu SEU ORÇAMENTO : " & Mid(MatrizPlan(1), 987, 2) & "/" & _
            Mid(MatrizPlan(1), 989, 2) & Ch & Ch

        msg = msg & "mês base de SEU SISTEMA :" & Ch
        msg = msg & "EMOP :" & Mid(MesbaseE, 1, 2) & "/" & Mid(MesbaseE, 3, 2) & Ch
        msg = msg & "SCO :" & Mid(MesbaseF, 1, 2) & "/" & Mid(MesbaseF, 3, 2) & Ch
        msg = msg & "SINAPI :" & Mid(MesbaseS, 1, 2) & "/" & Mid(MesbaseS, 3, 2) & Ch


        If MsgBox(msg, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub

        '----------------------------------------------------------------------------------------
        'Vamos então percorrer o grid do orçamento e montar uma matriz com os insumos de
        'cada item composto e com os itens sem composição
        ' The grid is read from row 0 and stops at the first row whose code, quantity and
        ' description are all blank.
        Do
            codigo1 = Trim(DataGridView4.Rows(linha).Cells(1).Value)
            qtd = Trim(DataGridView4.Rows(linha).Cells(5).Value)
            msg = Trim(DataGridView4.Rows(linha).Cells(2).Value)
            If codigo1 + qtd + msg = "" Then Exit Do

            If EhCodEmop(codigo1) Then EncheMatrizCompoEmop(codigo1)
            If EhCodSCO(codigo1) = True Then EncheMatrizCompoSCO(codigo1)
            If Not EhCodEmop(codigo1) And EhCodSCO(codigo1) = False Then
                'item sem composição
                nItens += 1
                If nItens > UBound(MatrizInsumos) Then ReDim Preserve MatrizInsumos(nItens)
                ' Record layout is 100 fixed columns: column 1 is a flag, 2 to 16 the code, 17 to
                ' 33 the quantity, and an "N" in column 51 marks an item with no composition.
                msg = Space(100)
                Mid$(msg, 51, 1) = "N"
                Mid$(msg, 2, 15) = codigo1
                Mid$(msg, 17, 17) = qtd
                MatrizInsumos(nItens) = msg
            Else
                For j = 1 To UBound(MatrizCompo)
                    ' Records starting with "V" are skipped, and the all-Z sentinel ends this
                    ' item's inputs.
                    If Mid(MatrizCompo(j), 1, 1) <> "V" Then
                        If MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                        nItens += 1
                        If nItens > UBound(MatrizInsumos) Then ReDim Preserve MatrizInsumos(nItens)
                        msg = Mid(MatrizCompo(j), 1, 16)
                        ' Input quantity is coefficient × (1 + percent/100) × budget quantity; for
                        ' example 2 × (1 + 0.01 × 10) × 5 = 11.
                        valor = XVal(Mid(MatrizCompo(j), 17, 17)) * (1 + 0.01 * XVal(Mid(MatrizCompo(j), 34, 17))) * XVal(qtd)
                        msg = msg & Trim(Str(valor))
                        Do
                            If Len(msg) >= 100 Then Exit Do
                            msg = msg & " "
                        Loop
                        MatrizInsumos(nItens) = msg
                    End If
                Next j
            End If
            linha += 1
        Loop

        'vamos agora ordenar esta matriz ascendentemente
        For nItens = 1 To UBound(MatrizInsumos)
            ' Blank slots become the all-Z sentinel so the sort pushes them to the end. Slot 0 is
            ' never filled, and since Nothing sorts first, the data stays from slot 1 on.
            If Trim(MatrizInsumos(nItens)) = "" Then MatrizInsumos(nItens) = "ZZZZZZZZZZZZZZZZZZZZ"
        Next nItens
        System.Array.Sort(MatrizInsumos)

        '--------------------------------------------------------------
        'vamos somar os itens repetidos contidos na matriz ordenada.

        nItens = 0
        codigoAnterior = "000000000000000"
        qtd = "0"
        Do
            nItens = nItens + 1
            If nItens > UBound(MatrizInsumos) Then Exit Do
            If MatrizInsumos(nItens) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit Do

            codigo1 = Mid(MatrizInsumos(nItens), 2, 15)
            ' The running total of the current code is kept. For codes A 2 and A 3, the second
            ' record gets 5 and the first is flagged "*".
            qtd = Trim(Str(XVal(Mid(MatrizInsumos(nItens), 17, 17)) + XVal(qtd)))
            If codigo1 = codigoAnterior Then
                Mid$(MatrizInsumos(nItens), 17, 17) = Space(17)
                Mid$(MatrizInsumos(nItens), 17, 17) = qtd
                ' Only the last record of each run of equal codes keeps the summed quantity;
                ' earlier ones are flagged.
                Mid$(MatrizInsumos(nItens - 1), 1, 1) = "*"
            Else
                codigoAnterior = codigo1
                ' A new code starts the total again from its own quantity.
                qtd = XVal(Mid(MatrizInsumos(nItens), 17, 17))
            End If
        Loop

        For nItens = 1 To UBound(MatrizInsumos)
            ' Flagged duplicates become sentinels, so a second sort moves them out of the data.
            If Mid(MatrizInsumos(nItens), 1, 1) = "*" Then MatrizInsumos(nItens) = "ZZZZZZZZZZZZZZZZZZZZ"
        Next nItens

        'vamos ordenar novamente para retirar os itens repetidos

        System.Array.Sort(MatrizInsumos)

        'vamos passar os itens somados para a matriz Compo
        For j = 1 To UBound(MatrizCompo)
            ' Summed records are copied until the first sentinel or the end of MatrizInsumos. A
            ' sentinel is then written, because readers of MatrizCompo stop at it.
            If j <= UBound(MatrizInsumos) Then
                If MatrizInsumos(j) <> "ZZZZZZZZZZZZZZZZZZZZ" Then
                    MatrizCompo(j) = MatrizInsumos(j)
                    Continue For
                End If
            End If
            MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ"
            Exit For
        Next j

        'Pronto.....Temos a Planilha de insumos
        '-----------------------------------------------------------------


        'aqui, criamos a matriz de itens não reduzidos.

        CurvaABC = True
        TabControl1.SelectedIndex = 3
        EncheGridCompoABC()
        msg = "INSUMOS ELEMENTARES DE SEU ORÇAMENTO. "
        msg = msg & "( Clique no código de um re-utilizado para reduzi-lo também a seus insumos )"
        TextBox16.Text = msg
        CurvaABC = False

        'zerando a matriz de itens não reduzidos
        MatrizNaoReduzidos = Nothing

        j = 0
        Do
            j += 1
            ' The row starting "4 - ITENS NÃO" opens the non-reduced section, and the "***" row
            ' ends the grid. Row 0 is not checked.
            If Mid(DataGridView3.Rows(j).Cells(1).Value, 1, 13) = "4 - ITENS NÃO" Then linha = j
            If DataGridView3.Rows(j).Cells(1).Value = "***" Then Exit Do
        Loop

        ' The array is sized from the section header to the "***" row. Rows after the header, up
        ' to and including "***", are copied into columns 1 to 8.
        ReDim MatrizNaoReduzidos(j - linha + 1, 8)

        j = linha
        linha = 0
        Do
            j += 1
            linha += 1
            MatrizNaoReduzidos(linha, 1) = DataGridView3.Rows(j).Cells(0).Value
            MatrizNaoReduzidos(linha, 2) = DataGridView3.Rows(j).Cells(1).Value
            MatrizNaoReduzidos(linha, 3) = DataGridView3.Rows(j).Cells(2).Value
            MatrizNaoReduzidos(linha, 4) = DataGridView3.Rows(j).Cells(3).Value
            MatrizNaoReduzidos(linha, 5) = DataGridView3.Rows(j).Cells(4).Value
            MatrizNaoReduzidos(linha, 6) = DataGridView3.Rows(j).Cells(5).Value
            MatrizNaoReduzidos(linha, 7) = DataGridView3.Rows(j).Cells(6).Value
            MatrizNaoReduzidos(linha, 8) = DataGridView3.Rows(j).Cells(7).Value
            If DataGridView3.Rows(j).Cells(1).Value = "***" Then Exit Do
        Loop

    End Sub

    Private Sub Button63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button63.Click
        Dim NumItem As String
        Dim CodItem As String
        Dim Descricao As String
        Dim Unid As String
        Dim PrecoUnit As String
        Dim i As Integer
        Dim j As Integer
        Dim Quant As String

        Dim Linha As String

        'Fundamental......só se pode excluir um item 
        'se o item estiver selecionado.
        If DataGridView4.CurrentRow Is Nothing Then Exit Sub
        Dim reg As Integer = DataGridView4.CurrentRow.Index

        Dim msg As String = " Excluindo item " &
                            " de seu orçamento. Cuidado, o processo é IRREVERSÍVEL" & Ch & Ch

        msg = msg & "Item a ser excluido definitivamente :" & Ch
        msg = msg + "item : " + DataGridView4.Rows(reg).Cells(0).Value + _
                                      " codigo: " & DataGridView4.Rows(reg).Cells(1).Value

        If MsgBox(msg, MsgBoxStyle.OkCancel, "Excluindo item da planilha") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        'zerando a matriz
        For j = 1 To UBound(MatrizPlan)
            ' Every record is blanked to 990 spaces before the plan is rebuilt from the grid.
            MatrizPlan(j) = Space(990)
        Next j

        j = 0
        ' i starts at 1 because slot 1 is the header; items are written from slot 2.
        i = 1


        Do

            NumItem = Trim(DataGridView4.Rows(j).Cells(0).Value)
            CodItem = Trim(DataGridView4.Rows(j).Cells(1).Value)
            Descricao = Trim(DataGridView4.Rows(j).Cells(2).Value)

            Unid = Trim(DataGridView4.Rows(j).Cells(3).Value)
            PrecoUnit = TrocaVirgula(Trim(DataGridView4.Rows(j).Cells(4).Value))
            Quant = TrocaVirgula(Trim(DataGridView4.Rows(j).Cells(5).Value))

            'traps necessárias
            If (NumItem + CodItem + Descricao + Unid + Quant) = "" And j > 1 Then Exit Do

            If (NumItem + CodItem + Descricao + Unid + Quant) <> "" Then
                i = i + 1
                ' The selected row is skipped and i is undone, so the rows below it move up one
                ' slot.
                If j = reg Then
                    i = i - 1
                Else
                    'colocando a matriz plan em ordem
                    If i > UBound(MatrizPlan) Then
                        ReDim Preserve MatrizPlan(i)
                    End If
                    ' Record layout: item number in 2 to 16, code in 17 to 31, description in 32
                    ' to 931, unit in 932 to 941, unit price in 942 to 956, quantity in 957 to 971.
                    Linha = Space(990)
                    Mid$(Linha, 2, 15) = NumItem
                    Mid$(Linha, 17, 15) = CodItem
                    Mid$(Linha, 32, 900) = Descricao
                    Mid$(Linha, 932, 10) = Unid
                    Mid$(Linha, 942, 15) = PrecoUnit
                    Mid$(Linha, 957, 15) = Quant


                    MatrizPlan(i) = Linha
                    Debug.Print(MatrizPlan(i))
                    Debug.Print(i)
                End If
            End If

            j = j + 1
        Loop While j < DataGridView4.RowCount

        MatrizPlan(1) = Space(990)
        'montando o cabeçalho da matriz plan

        Mid$(MatrizPlan(1), 1, 280) = TextBox21.Text
        Mid$(MatrizPlan(1), 281, 280) = TextBox22.Text
        Mid$(MatrizPlan(1), 561, 280) = TextBox23.Text
        Mid$(MatrizPlan(1), 841, 70) = TextBox24.Text
        Mid$(MatrizPlan(1), 911, 70) = TextBox25.Text

        ' TextBox17 characters 1 to 2 and 4 to 5 are stored as MMYY, which is read back as the
        ' budget base month.
        Mid$(MatrizPlan(1), 987, 4) = Mid$(TextBox17.Text, 1, 2) & Mid$(TextBox17.Text, 4, 2)

        Mid$(MatrizPlan(1), 981, 6) = Label4.Text

        ' The array is cut to the last written item, so records left over past the deleted line
        ' are dropped. With no items left, the header and a blank line at index 2 remain.
        ReDim Preserve MatrizPlan(Math.Max(i, 2))

        'mostrando o grid
        EncheGridPlan()


    End Sub

    Private Sub Button59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button59.Click
        PlanNoExcel(False)
    End Sub
End Class
