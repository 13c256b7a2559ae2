' Handles the service form's budget and composition actions. It reduces a re-used element in the
' composition grid to its inputs, exports the selected compositions to a new Excel workbook
' through late-bound COM, and inserts catalog items, selections, titles or free rows into the
' budget. These handlers share form-level state. MatrizSel holds the selected items, with the code
' in its first 15 characters, and a blank slot ends the list. MatrizPlan holds the budget rows as
' fixed-width strings, with row 1 as the header. Sistema is the active catalog letter. Button66
' builds the ListBox5 menu, and ListBox5's handler acts on whichever entry text is picked, so the
' wording in both places must match.
Partial Public Class FRMserv

    Friend WithEvents unidade As DataGridViewTextBoxColumn

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msg As String
        msg = "V. está no modo COMPOSIÇÔES ANALÍTICAS "
        If Sistema = "F" Then msg = msg & " SCO-RIO"
        If Sistema = "E" Then msg = msg & " EMOP"
        If Sistema = "S" Then msg = msg & " SINAPI"
        msg = msg & Ch2 & Ch
        msg = msg & "* V. também pode passar sua composição para o Excel, Word ou outro aplicativo simplesmente clicando na grade e digitando "
        msg = msg & "Ctr A + Ctr C e colando no seu aplicativo com Ctr V (seleciona tudo, recorta e cola)" & Ch2
        msg = msg & "* Utilize os recursos do Excel para ajustar quantidades e preços e para imprimir sua composição" & Ch2
        msg = msg & "* Clique sobre o código de uma re-utilizada. O procedimento vai eliminar a re-utilizada e incorporar seus insumos na composição." & Ch2
        msg = msg & "SUPORTE TÉCNICO :  tel/fax : (21)-5550 0100 " & Ch
        msg = msg & "down-loads e atualizações: www.orcamentos.example     e-mail  : suporte@orcamentos.example"
        MsgBox(msg, vbInformation, "")
    End Sub

    Private Sub DataGridView3_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub

    Private Sub DataGridView3_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellContentClick
        Dim kCol As Integer, cod As String, codRe As String, kEle As Integer
        Dim tipoele As String, i As Integer, codAtu As String
        Dim TemEmop As Boolean, TemSco As Boolean
        ' Only a click on the code column (index 0) goes on; a click on any other column returns
        ' at once.
        kCol = DataGridView3.CurrentCell.ColumnIndex : If kCol > 0 Then Exit Sub
        cod = DataGridView3.CurrentCell.Value : codAtu = DataGridView3.CurrentRow.Cells.Item(6).Value
        ' When the panel caption starts with "INSUMOS ", the rows from index 1 are scanned. A
        ' 5-character code with a positive XVal sets TemEmop, and a 9-character code sets TemSco.
        ' Once both flags are set, the reduction is refused for the mixed budget.
        If Microsoft.VisualBasic.Left(TextBox16.Text, 8) = "INSUMOS " Then
            For i = 1 To DataGridView3.RowCount - 1
                codAtu = DataGridView3.Rows(i).Cells.Item(0).Value
                codAtu = Microsoft.VisualBasic.Trim(codAtu)
                If codAtu <> "" Then
                    If Len(codAtu) = 5 And XVal(codAtu) > 0 Then TemEmop = True
                    If Len(codAtu) = 9 Then TemSco = True
                End If
                If TemEmop And TemSco Then
                    codAtu = "Este procedimento (reduzir reutilizadas) não está disponível em orçamentos"
                    codAtu = codAtu & " mixtos com itens EMOP e itens SCO"
                    MsgBox(codAtu)
                    Exit Sub
                End If
            Next
        End If
        ' tipoele ends as "R" when TipoElemEmop returns it for a 5-character code or when the code
        ' starts with "R"; the second test overrides the first.
        If cod <> "" Then
            If Len(cod) = 5 Then tipoele = TipoElemEmop(cod)
            If Microsoft.VisualBasic.Left(cod, 1) = "R" Then tipoele = "R"
        End If
        ' An empty code or any type other than "R" only shows the usage message and changes
        ' nothing.
        If cod = "" Or tipoele <> "R" Then
            codAtu = "Utilize este procedimento para selecionar o código de um elementar re-utilizado e "
            codAtu = codAtu & "reduzi-lo a itens de materiais, m.de obra e equipamentos" & Ch
            codAtu = codAtu & "Codigo selecionado (" & cod & ") não é um re-utilizado"
            MsgBox(codAtu)
        Else
            ' A 5-character code is looked up in the table for the current Sistema: "E" uses
            ' AchaElemEmop and "e" uses AchaElemEmop13a. A non-positive index ends the handler
            ' silently, without a message.
            If Len(cod) = 5 Then
                If Sistema = "E" Then kEle = AchaElemEmop(cod)
                If Sistema = "e" Then kEle = AchaElemEmop13a(cod)
                If kEle <= 0 Then Exit Sub
                ' For "E", the re-used code is characters 52 to 63 of the in-memory EmopEle entry.
                If Sistema = "E" Then codRe = Microsoft.VisualBasic.Mid(EmopEle(kEle), 52, 12)
                If Sistema = "e" Then
                    ' FileGet with StringIsFixedLength set to True reads as many characters as the
                    ' string already holds. The buffer is therefore pre-sized to 310 before record
                    ' kEle of file number 3 is read, and characters 12 to 24, trimmed, become the
                    ' re-used code.
                    codAtu = Space(310)
                    FileGet(3, codAtu, kEle, True)
                    codRe = Trim(Microsoft.VisualBasic.Mid(codAtu, 12, 13))
                End If
                Call ReduzCompo(cod, codRe)
            Else
                ' Longer codes starting with "R" are looked up by AchaElemSCO, and characters 121
                ' to 130 of the RioEle entry give the code passed to ReduzCompo.
                If tipoele = "R" Then
                    kEle = AchaElemSCO(cod)
                    If kEle <= 0 Then Exit Sub
                    codRe = Microsoft.VisualBasic.Mid(RioEle(kEle), 121, 10)
                    Call ReduzCompo(cod, codRe)
                End If
            End If
        End If
    End Sub

    Private Sub Button39_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Dir("C:\WINDOWS\CALC.EXE") = "" Then
            If Dir("C:\windows\system32\calc.exe") = "" Then Exit Sub
            Shell("C:\windows\system32\calc.exe", AppWinStyle.NormalFocus, False)
        Else
            Shell("C:\WINDOWS\CALC.EXE", AppWinStyle.NormalFocus, False)
        End If
    End Sub

    Private Sub Button29_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msg As String
        msg = "Obrelix é um programa destinado a promover consultas e elaborar orçamentos utilizando"
        msg = msg + " os sistemas SCO-RIO (Prefeitura da Cidade do Rio de Janeiro), EMOP ( Estado do Rio de Janeiro) e SINAPI-RJ"
        msg = msg & " (Caixa Economica Federal)" & Ch
        msg = msg & "Suporte técnico e informações : Exemplo Consultoria Ltda " & Ch
        msg = msg & "Rua Exemplo 100 casa 1  CEP 00000-000 - Rio de Janeiro-RJ" & Ch
        msg = msg & " suporte@orcamentos.example   www.orcamentos.example  tel : (21) 5550 0100" & Ch & Ch
        msg = msg + "versão 4 - 22/07/2011"
        MsgBox(msg, vbInformation, "")
    End Sub

    Private Sub Button52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button52.Click
        Dim kk As Integer
        ' Kultima starts at 0 so that each export begins at the top of the new sheet. With an
        ' empty first slot, the handler stops before Excel is started.
        Kultima = 0 : If Trim(MatrizSel(1)) = "" Then MsgBox("Nenhum item selecionado") : Exit Sub
        ' The Excel instance and its first sheet are kept in the shared xl and xlw fields, which
        ' every CompoParaExcel call in the loop writes into.
        xl = CreateObject("Excel.Application")
        xl.Workbooks.Add()
        xlw = xl.ActiveWorkbook.Sheets.Item(1)
        ' The loop runs to UBound, so blank slots are passed too. A blank code has length 0, so
        ' CompoParaExcel fills no grid for it and skips the export.
        For kk = 1 To UBound(MatrizSel)
            Call CompoParaExcel(Trim(Microsoft.VisualBasic.Mid(MatrizSel(kk), 1, 15)))
        Next kk
        ' Excel is shown only after all compositions are written. Setting the references to
        ' Nothing releases them but leaves the workbook open for the user.
        xl.Visible = True
        xlw = Nothing : xl = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Shows the composition of cod in DataGridView3 and passes it to the sheet below row Kultima.
    ''' </summary>
    Private Sub CompoParaExcel(ByVal cod As String)
        ' The catalog is chosen by code shape. A 12-character code selects "E". A 13-character
        ' code with "-" at position 12 selects "e", and any other 13-character code selects
        ' "F". The system is switched first: TipoElemEmop reads it to tell re-used elements. The
        ' budget's not-reduced items are no part of the composition.
        ReDim MatrizNaoReduzidos(1, 8)
        ' As an example, an 11-character code with "-" appended is 13 characters with "-" at
        ' position 12, so it takes the "e" branch. The same 13 characters without that dash take
        ' the "F" branch.
        If Len(cod) = 12 Then Call TrocaSistema("E") : RE = AchaRe(cod) : Call EncheQuadroEmop(RE)
        If Len(cod) = 13 And Microsoft.VisualBasic.Mid(cod, 12, 1) = "-" Then Call TrocaSistema("e") : RE = AchaRe(cod) : Call EncheQuadroEmop13(RE)
        If Len(cod) = 13 And Microsoft.VisualBasic.Mid(cod, 12, 1) <> "-" Then Call TrocaSistema("F") : RF = AchaRF(cod) : Call EncheQuadroSCO(RF)
        ' These two tests fill the composition matrices by their own code checks, separately from
        ' the length branches above.
        If EhCodEmop(cod) Then Call EncheMatrizCompoEmop(cod)
        If EhCodSCO(cod) = True Then Call EncheMatrizCompoSCO(cod)
        ' Only lengths 12 to 14 reach the grid and the export. Only 12 and 13 fill the grid here,
        ' so a 14-character code exports the grid as it already stands.
        If Len(cod) > 11 And Len(cod) < 15 Then
            If Len(cod) = 12 Then Call EncheGridCompo(AchaPrixServ(cod))
            If Len(cod) = 13 And Microsoft.VisualBasic.Mid(cod, 12, 1) = "-" Then Call EncheGridCompo13a(AchaPrixServ(cod))
            ' Only the "F" branch passes the code through ReduzCodSCO before the price lookup.
            If Len(cod) = 13 And Microsoft.VisualBasic.Mid(cod, 12, 1) <> "-" Then Call EncheGridCompo(AchaPrixServ(ReduzCodSCO(cod)))
            Call PassaCompoParaExcel()
        End If
    End Sub

    Private Sub GroupBox16_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox16.Enter

    End Sub

    Private Sub Button66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button66.Click
        Dim kk As Integer, msg As String

        ' This counts the filled slots, stopping at the first blank one. For example, if slots 1
        ' to 3 are filled and slot 4 is blank, kk stops at 4 and RSel is 3. With no blank slot, kk
        ' ends at UBound+1, so RSel equals UBound.
        For kk = 1 To UBound(MatrizSel)
            If Trim(MatrizSel(kk)) = "" Then Exit For
        Next kk
        RSel = kk - 1
        ListBox5.Items.Clear()
        ListBox5.Visible = True
        ' The "abandona" entry is always first, and the selection entry appears only when RSel is
        ' positive.
        ListBox5.Items.Add("abandona")
        If RSel > 0 Then
            msg = "Inclui seleção (" & Trim(Str$(RSel)) & " itens selecionados)"
            ListBox5.Items.Add(msg)
        End If
        msg = "Inclui item " & TextBox1.Text
        ListBox5.Items.Add(msg)
        ListBox5.Items.Add("Inclui título EMOP")
        ListBox5.Items.Add("Inclui título SCO")
        ListBox5.Items.Add("Inclui título, sub-título ou item fora do catálogo")

    End Sub

    Private Sub Button57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button57.Click
        ' Confirmation is asked only when the budget has a row 2 or the selection has a first
        ' item; "No" cancels the exit.
        If Trim(MatrizPlan(2)) <> "" Or Trim(MatrizSel(1)) <> "" Then
            If MsgBox("Orçamento/seleção de itens aberto(s). Sai sem gravar ?", vbYesNo) = vbNo Then Exit Sub
        End If
        SaiDoObrelix()
    End Sub

    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        ' The header, the BDI and grid edits on the page go to MatrizPlan before it is refilled.
        recompoeMatrizPlan()
        Dim msg As String, i As Integer, texto As String, Tipo As String
        If ListBox5.Text = "abandona" Then
            ListBox5.Visible = False
        ElseIf Mid(ListBox5.Text, 1, 11) = "Inclui item" Then
            ListBox5.Visible = False
            Call IncluiItemNaPlan(TextBox1.Text)
            Call EncheGridPlan()
        End If

        If Mid(ListBox5.Text, 1, 14) = "Inclui seleção" Then
            ListBox5.Visible = False
            ' Selected items are inserted in order, and the grid is refilled after each one. The
            ' loop stops at the first blank slot, as in Button66's count.
            For i = 1 To UBound(MatrizSel)
                If Trim(MatrizSel(i)) = "" Then Exit For
                Call IncluiItemNaPlan(Trim(Mid(MatrizSel(i), 1, 15)))
                Call EncheGridPlan()
            Next
        End If

        ' The title lists go into ListBox6 for a second choice, with the abandon entry first.
        If ListBox5.Text = "Inclui título EMOP" Then
            ListBox5.Visible = False
            ListBox6.Visible = True
            ListBox6.Items.Add("ABANDONA : não inclui nada")
            ListBox6.Items.Add("SERV. ESCRITÓRIO, LABORATÓRIO E CAMPO")
            ListBox6.Items.Add("CANTEIRO DE OBRA")
            ListBox6.Items.Add("MOVIMENTO DE TERRA")
            ListBox6.Items.Add("TRANSPORTES")
            ListBox6.Items.Add("SERVIÇOS COMPLEMENTARES")
            ListBox6.Items.Add("GALERIAS, DRENOS E CONEXOS")
            ListBox6.Items.Add("ARGAMASSAS, INJEÇÕES E CONSOLIDAÇÕES")
            ListBox6.Items.Add("BASES E PAVIMENTOS")
            ListBox6.Items.Add("PARQUES E JARDINS")
            ListBox6.Items.Add("FUNDAÇÕES")
            ListBox6.Items.Add("ESTRUTURAS")
            ListBox6.Items.Add("ALVENARIAS E DIVISÓRIAS")
            ListBox6.Items.Add("REVESTIMENTOS DE PISOS, PAREDES E TETOS")
            ListBox6.Items.Add("ESQUADRIAS DE MADEIRA, SERRALHERIA,FERRAGENS E VIDROS")
            ListBox6.Items.Add("INSTALAÇÕES ELETRICAS, HIDRAULICAS, SANITARIAS E MECANICAS")
            ListBox6.Items.Add("COBERTURA, ISOLAMENTOS E IMPERMEABILIZAÇÃO")
            ListBox6.Items.Add("PINTURAS")
            ListBox6.Items.Add("APARELHOS HIDRAULICOS, ELETRICOS, SANITARIOES E MECANICOS")
            ListBox6.Items.Add("EQUIPAMENTOS")
            ListBox6.Items.Add("PREÇOS RODOVIÁRIOS")
            ListBox6.Items.Add("ILUMINAÇÃO PÚBLICA")
            ListBox6.Items.Add("REFLORESTAMENTO E EXPLORAÇÃO FLORESTAL")
        End If
        If ListBox5.Text = "Inclui título SCO" Then
            ListBox5.Visible = False
            ListBox6.Visible = True
            ListBox6.Items.Add("ABANDONA : não inclui nada")
            ListBox6.Items.Add("AD ADMINISTRAÇÃO LOCAL")
            ListBox6.Items.Add("AL ALVENARIAS E PAREDES DIVISÓRIAS")
            ListBox6.Items.Add("AP APARELHOS HIDRAULICOS, SANITARIOS, ELETRICOS MECANICOS E ESPORTIVOS")
            ListBox6.Items.Add("BP PAVIMENTAÇÃO")
            ListBox6.Items.Add("CE CONSULTORIA ESPECIALIZADA")
            ListBox6.Items.Add("CI COBERTURAS, ISOLAMENTOS,IMPERMEABILIZAÇÕES")
            ListBox6.Items.Add("CO CANTEIRO DE OBRAS")
            ListBox6.Items.Add("DR GALERIAS, DRENOS E CONEXOS")
            ListBox6.Items.Add("EQ EQUIPAMENTOS")
            ListBox6.Items.Add("ES ESQUADRIAS")
            ListBox6.Items.Add("ET ESTRUTURAS")
            ListBox6.Items.Add("FD FUNDAÇÕES")
            ListBox6.Items.Add("IP ILUMINAÇÃO PÚBLICA")
            ListBox6.Items.Add("IT INSTALAÇÕES ELETRICAS, HIDRÁULICAS,SANITÁRIAS E MECÂNICAS")
            ListBox6.Items.Add("MP MANUTENÇÃO PREVENTIVA E CORRETIVA")
            ListBox6.Items.Add("MT MOVIMENTO DE TERRA")
            ListBox6.Items.Add("PJ PARQUES E JARDINS")
            ListBox6.Items.Add("PT PINTURAS")
            ListBox6.Items.Add("RV REVESTIMENTOS")
            ListBox6.Items.Add("SC SERVIÇÕES COMPLEMENTARES")
            ListBox6.Items.Add("SE SERVIÇOS DE ESCRITORIO, LABORATORIO E CAMPO")
            ListBox6.Items.Add("ST SERVIÇOS DE ENGENHARIA DE TRÁFEGO")
            ListBox6.Items.Add("TC TRANSPORTES, CARGA E DESCARGA")
        End If
        If ListBox5.Text = "Inclui título, sub-título ou item fora do catálogo" Then
            ' newmat is one slot longer than MatrizPlan so that a row can open at position 2; slot
            ' 0 stays unused.
            Dim newmat(UBound(MatrizPlan) + 1)
            ListBox5.Visible = False
            ListBox6.Visible = True
            msg = "Escolha :" & Ch
            msg = msg & "<T> TÌTULO" & Ch
            msg = msg & "<t> sub-título" & Ch
            msg = msg & "<E> item extra catálogo"
            Tipo = InputBox(msg, "inclui ", "E")
            ' InputBox returns an empty string when cancelled or left blank, so either prompt
            ' leaves the budget unchanged and hides ListBox6.
            If Tipo = "" Then ListBox6.Visible = False : ListBox6.Items.Clear() : Exit Sub
            texto = InputBox("Digite descrição :", "inclui", "")
            If texto = "" Then ListBox6.Visible = False : ListBox6.Items.Clear() : Exit Sub
            ' Only type "T" is forced to upper case here; type "t" is lowered after the copy, and
            ' "E" keeps the text as typed.
            If Tipo = "T" Then texto = UCase(texto)
            newmat(1) = MatrizPlan(1)
            ' The new row is a 990-character blank string with the description at column 32, up to
            ' 900 characters, matching the fixed-width row layout.
            newmat(2) = Space(990)
            Mid$(newmat(2), 32, 900) = texto
            ' Old rows 2 and onward move down by one, while the header stays in row 1. For
            ' example, a budget with rows 1 to 5 becomes rows 1 to 6, and old row 2 becomes row 3.
            For Nplan = 2 To UBound(MatrizPlan)
                newmat(Nplan + 1) = MatrizPlan(Nplan)
            Next
            ' MatrizPlan is grown to the new bound and then overwritten slot by slot from newmat.
            ReDim Preserve MatrizPlan(UBound(newmat))
            For Nplan = 1 To UBound(newmat)
                MatrizPlan(Nplan) = newmat(Nplan)
            Next
            ' Column 1 holds the row type letter, stored as the user typed it.
            Mid$(MatrizPlan(2), 1, 1) = Tipo
            If Tipo = "t" Then Mid$(MatrizPlan(2), 32, 900) = LCase(Mid(MatrizPlan(2), 32, 900))
            ListBox6.Items.Clear()
            ListBox6.Visible = False
            Call EncheGridPlan()
            ' An extra-catalog row has only a description, so the user is told to fill in the
            ' number, code, unit, quantity and price in the grid and then recalculate.
            If Tipo = "E" Then
                texto = "Complete numero, codigo,unidade,quantidade e preço diretamente nas celulas. Depois acione re-calcular e ordenar planilha"
                MsgBox(texto)
            End If
        End If

    End Sub

End Class
