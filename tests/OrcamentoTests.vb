' The budget page and the Excel exports (read back from the PastaN.txt of the Excel stand-in).
Public Class OrcamentoTests

    ' Selects the service now shown.
    Private Sub Seleciona(ByVal f As FRMserv)
        ' Button24_Click is the click that adds the service shown on page 1 to the selection; the
        ' tests move a scroll bar first so that a chosen service is the one shown.
        Clica(f, "Button24_Click")
    End Sub

    ' Selects 12.001.010-0 (EMOP 12a) and AL 05.05.0100 (SCO).
    Private Function AbreComSelecao() As FRMserv
        ' The selection is built across two systems: value 2 on the bar picks the EMOP 12a item,
        ' Button25_Click switches page 1 to SCO, and value 2 there picks the SCO item. The
        ' selection therefore holds two items in that order.
        Dim f = Abre()
        f.VScrollBar2.Value = 2
        Seleciona(f)
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        Seleciona(f)
        Return f
    End Function

    <Fact>
    Sub IncluiItemESelecao_AcrescentamLinhasAoOrcamento()
        Dim f = AbreComSelecao()
        ' Each Button66_Click opens the list of inclusions, and setting ListBox5.SelectedItem is
        ' what performs one. The single item goes in first and the selection second, so the grid
        ' ends with three rows.
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui item AL 05.05.0100"
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui seleção (2 itens selecionados)"
        Dim g = f.DataGridView4
        ' Row 0 is the single SCO item. Rows 1 and 2 are the selection's two items, EMOP 12a
        ' first, in the order they were selected.
        Assert.Equal("AL 05.05.0100", g.Rows(0).Cells(1).Value)
        Assert.Equal("26.40", g.Rows(0).Cells(4).Value)
        Assert.Equal("12.001.010-0", g.Rows(1).Cells(1).Value)
        Assert.StartsWith("ALVENARIA DE TIJOLO", g.Rows(1).Cells(2).Value)
        Assert.Equal("M2", g.Rows(1).Cells(3).Value)
        Assert.Equal("27.13", g.Rows(1).Cells(4).Value)
        Assert.Equal("AL 05.05.0100", g.Rows(2).Cells(1).Value)
        ' A newly included line has an empty item number in column 0 and an empty quantity in
        ' column 5, so joining the two gives an empty string.
        Assert.Equal("", Trim(g.Rows(1).Cells(0).Value) & g.Rows(1).Cells(5).Value)
    End Sub

    <Fact>
    Sub AchaServico_CadaSistemaPeloFormatoDoCodigo()
        Dim f = Abre()
        ' AchaServico fills the description, unit and price through its last three arguments and
        ' returns whether the code was found. The same three variables are reused by every call.
        Dim d, u, p As String
        d = "" : u = "" : p = ""
        ' An EMOP 12a code is found with no month chosen. A 13a code, with four digits in its
        ' middle group, is only looked up after EscolheMes picks 2013/03.
        Assert.True(AchaServico("12.001.010-0", d, u, p))
        Assert.Equal("27.13", p)
        EscolheMes(f, "2013/03")
        Assert.True(AchaServico("12.001.0010-0", d, u, p))
        Assert.Equal("32.92", p)
        ' SCO codes start with "AL". The eight-digit code is looked up in another catalogue, which
        ' gives 38.90.
        Assert.True(AchaServico("AL 10.05.0050", d, u, p))
        Assert.StartsWith("DIVISORIA DE GESSO", d)
        Assert.True(AchaServico("00072130", d, u, p))
        Assert.Equal("38.90", p)
        ' Codes in a known format but absent from their catalogue return False, and so does free
        ' text such as "tijolo".
        Assert.False(AchaServico("12.001.015-0", d, u, p))
        Assert.False(AchaServico("AL 05.05.0075", d, u, p))
        Assert.False(AchaServico("00072135", d, u, p))
        Assert.False(AchaServico("tijolo", d, u, p))
    End Sub

    <Fact>
    Sub CatalogoNoExcel_UmaLinhaPorServico()
        Dim f = Abre()
        Clica(f, "Button6_Click")
        Dim linhas = Pasta(1)
        Assert.Equal("sistema EMOP 12a" & vbTab & "preços 11/2010", linhas(0))
        Assert.Equal(8, linhas.Length)
        Assert.StartsWith("12.001.005-0" & vbTab & "ARGAMASSA", linhas(1))
        Assert.EndsWith(vbTab & "M3" & vbTab & "300.23", linhas(1))
        ' After Button25_Click switches to SCO, a second export is read back as Pasta(2), separate
        ' from the first.
        Clica(f, "Button25_Click")
        Clica(f, "Button6_Click")
        Assert.Contains(Pasta(2), Function(l) l.StartsWith("AL 10.05.0050" & vbTab & "DIVISORIA DE GESSO"))
    End Sub

    <Fact>
    Sub SelecaoNoExcel_CodigoMesDescricaoUnidadePreco()
        Dim f = AbreComSelecao()
        ' Each selected service is one line with code, month, description, unit and price. The
        ' month is written as four digits, here 1110, and the price is the last field.
        Clica(f, "Button9_Click_1")
        Dim linhas = Pasta(1)
        Assert.Equal(2, linhas.Length)
        Assert.StartsWith("12.001.010-0" & vbTab & "1110" & vbTab & "ALVENARIA", linhas(0))
        Assert.EndsWith(vbTab & "27.13", linhas(0))
        Assert.EndsWith(vbTab & "26.40", linhas(1))
    End Sub

    <Fact>
    Sub ComposicoesDaSelecaoNoExcel_UmaSobAOutra()
        Dim f = AbreComSelecao()
        ' Button52_Click exports the compositions of the selected services one after another. Each
        ' composition starts with a line holding the service's code and description.
        Clica(f, "Button52_Click")
        Dim linhas = Pasta(1)
        Assert.StartsWith("12.001.010-0" & vbTab & "Alvenaria", linhas(0))
        ' Input codes such as 04010 are never alone on a line; they open a tab-separated line
        ' placed after its group heading, here "4 - RE-UTILIZADAS".
        Assert.True(Array.IndexOf(linhas, "04010") < 0)
        Assert.Contains(linhas, Function(l) l.StartsWith("04010" & vbTab) AndAlso Array.IndexOf(linhas, vbTab & "4 - RE-UTILIZADAS") < Array.IndexOf(linhas, l))
        ' An empty line separates the first composition from the second. The 27.13 price marked
        ' COMPOSTO belongs to the EMOP block before the SCO block, and the 26.40 price marked
        ' ADOTADO follows it.
        Dim sco = Array.FindIndex(linhas, Function(l) l.StartsWith("AL 05.05.0100" & vbTab))
        Assert.Equal("", linhas(sco - 1))
        Assert.Contains(linhas.Take(sco), Function(l) l.EndsWith("COMPOSTO" & vbTab & "27.13"))
        Assert.Contains(linhas.Skip(sco), Function(l) l.EndsWith("ADOTADO" & vbTab & "26.40"))
    End Sub

    ' A budget of the two selected items with quantities 2 and 3.
    Private Function AbreComOrcamento() As FRMserv
        Dim f = AbreComSelecao()
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui seleção (2 itens selecionados)"
        ' MatrizPlan holds fixed-width records, with the quantity in 15 characters from column 957
        ' as LinhaExtra also shows. Records 2 and 3 are the grid's rows 0 and 1, and EncheGridPlan
        ' rebuilds the grid from the array so the new quantities reach it.
        Mid(MatrizPlan(2), 957, 15) = "2"
        Mid(MatrizPlan(3), 957, 15) = "3"
        EncheGridPlan()
        Return f
    End Function

    <Fact>
    Sub OrcamentoNoExcel_ComESemComposicoes()
        Dim f = AbreComOrcamento()
        f.TextBox21.Text = "Escola"
        Clica(f, "Button59_Click")
        Dim linhas = Pasta(1)
        Assert.Equal("Escola", linhas(0))
        Assert.Equal("item" & vbTab & "código" & vbTab & "descrição" & vbTab & "unid" & vbTab & "preço unit" & vbTab & "quant" & vbTab & "total", linhas(8))
        ' The lines as the grid shows them.
        For r = 0 To 1
            ' Each item line is the grid row joined with tabs, so the export shows exactly what
            ' the grid shows.
            Assert.Equal(String.Join(vbTab, f.DataGridView4.Rows(r).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)), linhas(9 + r))
        Next
        Assert.StartsWith(vbTab & "12.001.010-0" & vbTab, linhas(9).TrimStart(" "c))
        ' The line total is price times quantity: 27.13 x 2 = 54.26.
        Assert.EndsWith(vbTab & "27.13" & vbTab & "2.00" & vbTab & "54.26", linhas(9))
        Assert.EndsWith("subtotal" & vbTab & f.TextBox18.Text, linhas(12))
        Assert.Equal(14, linhas.Length)
        Clica(f, "Button58_Click")
        Dim todas = Pasta(2)
        Assert.Equal(linhas, todas.Take(14))
        Assert.Equal("", todas(14))
        Assert.StartsWith("12.001.010-0" & vbTab & "Alvenaria", todas(15))
        Assert.Contains(todas.Skip(16), Function(l) l.StartsWith("AL 05.05.0100" & vbTab & "ALVENARIA"))
    End Sub

    <Fact>
    Sub NovoOrcamento_FicaVazio()
        Dim f = Abre()
        f.TextBox21.Text = "Escola"
        f.Label4.Text = "10"
        f.TextBox18.Text = "5.00"
        ' Button53_Click starts a new budget. It clears the title and both totals, sets the BDI in
        ' Label4 to "0" and sets the month to today's date in MM/yy form.
        Clica(f, "Button53_Click")
        Assert.Equal("", f.TextBox21.Text & f.TextBox18.Text & f.TextBox20.Text)
        Assert.Equal("0", f.Label4.Text)
        Assert.Equal(Format(Today, "MM/yy"), f.TextBox17.Text)
        ' The grid keeps one empty row, and records 1 and 2 of MatrizPlan are left blank.
        Assert.Equal(1, f.DataGridView4.RowCount)
        Assert.Equal("", Trim(MatrizPlan(1)) & Trim(MatrizPlan(2)))
    End Sub

    <Fact>
    Sub OrcamentoGravadoEAberto_EhOMesmo()
        Dim f = AbreComOrcamento()
        f.TextBox21.Text = "Escola"
        f.Label4.Text = "20"
        ' Button69_Click recalculates with the BDI of 20 typed in Label4. The total it produces is
        ' kept so it can be compared after reloading.
        Clica(f, "Button69_Click")
        Dim total = f.TextBox20.Text
        ' Element 0 is skipped, so the comparison covers record 1 onward.
        Dim antes = MatrizPlan.Cast(Of Object).Skip(1).Select(Function(l) CStr(l)).ToArray()
        f.GravaOrcamento("obra.orc")
        ' Each record is written as 990 characters, so the file is 990 bytes per record.
        Assert.Equal(990 * antes.Length, New FileInfo("obra.orc").Length)
        ' The array is replaced before reading. The equality that follows can only hold if
        ' LeOrcamento restored every record, the title, the BDI, the grid and the total from the
        ' file.
        ReDim MatrizPlan(5)
        f.LeOrcamento("obra.orc")
        Assert.Equal(antes, MatrizPlan.Cast(Of Object).Skip(1).Take(antes.Length).Select(Function(l) CStr(l)).ToArray())
        Assert.Equal("Escola", f.TextBox21.Text)
        Assert.Equal("20", f.Label4.Text)
        Assert.Equal("26.40", f.DataGridView4.Rows(1).Cells(4).Value)
        Assert.Equal(total, f.TextBox20.Text)
    End Sub

    <Fact>
    Sub SelecaoGravadaEAberta_EhAMesma()
        Dim f = AbreComSelecao()
        ' The first three elements are compared, index 0 and the two selected items. After
        ' reading, Label2 shows the count and Button7 becomes visible.
        Dim antes = MatrizSel.Take(3).ToArray()
        f.GravaSelecao("lista.sel")
        Assert.Equal(40, New FileInfo("lista.sel").Length)
        ReDim MatrizSel(5)
        f.LeSelecao("lista.sel")
        Assert.Equal(antes, MatrizSel.Take(3).ToArray())
        Assert.Equal("2 itens selecionados", f.Label2.Text)
        Assert.True(f.Button7.Visible)
    End Sub

    ' Budget line n: an item out of the catalogues with its price and quantity.
    Private Sub LinhaExtra(ByVal n As Integer, ByVal preco As String, ByVal quant As String)
        ' A budget record is 990 spaces. The description goes in 900 characters from column 32,
        ' the price in 15 from column 942 and the quantity in 15 from column 957.
        MatrizPlan(n) = Space(990)
        Mid(MatrizPlan(n), 32, 900) = "item extra"
        Mid(MatrizPlan(n), 942, 15) = preco
        Mid(MatrizPlan(n), 957, 15) = quant
    End Sub

    <Fact>
    Sub BDI_MudaOTotal()
        Dim f = Abre()
        LinhaExtra(2, "50", "2")
        EncheGridPlan()
        ' 50 x 2 gives a subtotal of 100.00, and AlteraBDI("25") raises the total by 25% to
        ' 125.00.
        Assert.Equal("100.00", f.TextBox18.Text)
        f.AlteraBDI("25")
        Assert.Equal("125.00", f.TextBox20.Text)
        ' AlteraBDI also writes the BDI into record 1 in 6 characters from column 981.
        Assert.Equal("25", Trim(Mid(MatrizPlan(1), 981, 6)))
        ' The plan rebuilt from the grid keeps the month typed as mm/aa.
        f.TextBox17.Text = "03/12"
        EncheMatrizPlan()
        ' EncheMatrizPlan rebuilds the array from the grid and stores "03/12" from TextBox17 as
        ' "0312" in 4 characters from column 987.
        Assert.Equal("0312", Mid(MatrizPlan(1), 987, 4))
    End Sub

    <Fact>
    Sub EmopExtraCatalogo_GravaItensEmOrdem()
        Dim f = Abre()
        Clica(f, "Button56_Click")
        ' Xemop is reached through its default form instance, and Button56_Click makes it visible.
        Dim x As Xemop = Tormeno.My.MyProject.Forms.Xemop
        Assert.True(x.Visible)
        ' TextBox5 starts with a value of eight characters.
        Assert.Equal(8, Len(x.TextBox5.Text))
        Clica(x, "Button8_Click")
        ' Items saved with "novo" between them follow one another, although the form is activated
        ' again after each save's message; the first one keeps the date the form starts with.
        Dim codigos = {"12.001.015-5", "12.001.016-6", "12.001.017-7"}
        For Each c In codigos
            If c <> codigos(0) Then Clica(x, "Button3_Click")
            x.TextBox1.Text = c
            x.TextBox2.Text = "ALVENARIA " & c
            x.TextBox3.Text = "M3"
            x.TextBox4.Text = "80.00"
            x.Grava()
            ' OnActivated is protected, so it is invoked through reflection. This reproduces the
            ' form being activated again after each save.
            GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(x, {EventArgs.Empty})
        Next
        ' Three saved items make a 900-byte file, so each item takes 300 bytes; the fourth item
        ' later brings it to 1200.
        Assert.Equal(900, New FileInfo("Xemop.dcx").Length)
        ' Each step is a button and the index of the code expected afterwards. From the last item,
        ' Button7 steps back to 1 and then 0, and Button8 steps forward to 1 and 2 and stays at 2
        ' past the end.
        For Each passo In {"Button7_Click 1", "Button7_Click 0", "Button8_Click 1", "Button8_Click 2", "Button8_Click 2"}
            Clica(x, passo.Split(" ")(0))
            Assert.Equal(codigos(passo.Split(" ")(1)), x.TextBox1.Text)
        Next
        ' "novo" from the first item adds one after the last.
        Clica(x, "Button7_Click") : Clica(x, "Button7_Click") : Clica(x, "Button3_Click")
        x.TextBox1.Text = "12.001.018-8" : x.TextBox2.Text = "ALVENARIA" : x.TextBox3.Text = "M3" : x.TextBox4.Text = "80.00"
        x.Grava()
        Assert.Equal(1200, New FileInfo("Xemop.dcx").Length)
        Assert.Contains("12.001.016-6", File.ReadAllText("Xemop.dcx"))
        ' The items join the EMOP 12a catalogue when it is loaded again.
        CarregaCatalogosEmop()
        For Each c In codigos
            ' AchaRe gives the item's index in EmopSER, and its description starts at character 13
            ' of the record.
            Assert.StartsWith("ALVENARIA " & c, Mid(EmopSER(AchaRe(c)), 13, 200))
        Next
    End Sub

    <Fact>
    Sub QuantidadeDigitadaComEnter_RecalculaALinha()
        Dim f = AbreComSelecao()
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui seleção (2 itens selecionados)"
        Dim g = f.DataGridView4
        g.CurrentCell = g.Rows(0).Cells(5)
        g.BeginEdit(True)
        g.EditingControl.Text = "10"
        ' ProcessDataGridViewKey is protected; calling it with Enter commits the edit as the key
        ' would. DoEvents lets the pending handling run before the checks.
        g.GetType().GetMethod("ProcessDataGridViewKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
        ' The line is recalculated as 27.13 x 10 = 271.30, and the subtotal follows.
        Assert.Equal("271.30", g.Rows(0).Cells(6).Value)
        Assert.Equal("271.30", f.TextBox18.Text)
    End Sub

    <Fact>
    Sub OrcamentoVazio_BDIRecalculaENovo()
        Dim f = Abre()
        f.AlteraBDI("25")
        Clica(f, "Button69_Click")
        Assert.Equal("25", f.Label4.Text)
        ' An empty budget recalculates to 0.00 for both the subtotal and the total, and the new
        ' budget resets the BDI to "0".
        Assert.Equal("0.00 0.00", f.TextBox18.Text & " " & f.TextBox20.Text)
        Clica(f, "Button53_Click")
        Assert.Equal("0", f.Label4.Text)
    End Sub

    <Fact>
    Sub CabecalhoDigitado_FicaAoIncluirItem()
        Dim f = Abre()
        f.TextBox21.Text = "Escola"
        f.Label4.Text = "10"
        Clica(f, "Button66_Click")
        ' Including the item shown in TextBox1 must leave the title and BDI as typed.
        f.ListBox5.SelectedItem = "Inclui item " & f.TextBox1.Text
        Assert.Equal(f.TextBox1.Text, f.DataGridView4.Rows(0).Cells(1).Value)
        Assert.Equal("Escola 10", f.TextBox21.Text & " " & f.Label4.Text)
    End Sub

    <Fact>
    Sub TotalDaLinha_CortadoEmCentavosSemErroBinario()
        Dim f = Abre()
        LinhaExtra(2, "26.40", "3")
        LinhaExtra(3, "3.99", "2.5")
        EncheGridPlan()
        ' 26.40 x 3 = 79.20 and 3.99 x 2.5 = 9.975, which is cut to 9.97, not rounded to 9.98.
        Assert.Equal("79.20 9.97", f.DataGridView4.Rows(0).Cells(6).Value & " " & f.DataGridView4.Rows(1).Cells(6).Value)
    End Sub

    <Fact>
    Sub ExcluiItemEInsumos_OrcamentoVazioOuDeUmaLinha()
        Dim f = Abre()
        Dim g = f.DataGridView4
        ' An empty budget, whose grid has one row: nothing is deleted, and its inputs stop at the
        ' program's own message.
        g.CurrentCell = g.Rows(0).Cells(1)
        ' Button63_Click deletes the current line and Button64_Click lists the inputs. Both are
        ' run through Responde, and page 0 stays selected.
        Responde(Sub() Clica(f, "Button63_Click"))
        Responde(Sub() Clica(f, "Button64_Click"))
        Assert.Equal(0, f.TabControl1.SelectedIndex)
        ' Its only line deleted, a budget is empty and keeps its header.
        f.TextBox21.Text = "Escola"
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui item 12.001.005-0"
        g.CurrentCell = g.Rows(0).Cells(1)
        Responde(Sub() Clica(f, "Button63_Click"))
        ' Deleting the only line empties both the grid row and record 2. The title stays and the
        ' subtotal becomes 0.00.
        Assert.Equal("", Trim(g.Rows(0).Cells(1).Value) & Trim(MatrizPlan(2)))
        Assert.Equal("Escola 0.00", f.TextBox21.Text & " " & f.TextBox18.Text)
    End Sub

    <Fact>
    Sub MudaMesComLinhaSco_Emop13aContinuaAberto()
        Dim f = AbreComOrcamento()
        Clica(f, "Button10_Click")
        EscolheMes(f, "2013/03")
        ' The answer 1111 sets the month to 11/11, and the SCO line in row 1 is repriced to 27.80.
        Responde(Sub() Clica(f, "Button67_Click"), "1111")
        Assert.Equal("11/11", f.TextBox17.Text)
        Assert.Equal("27.80", f.DataGridView4.Rows(1).Cells(4).Value)
        ' Page 2's bar steps through 13a.
        f.TabControl1.SelectedIndex = 1
        ' With 13a chosen by EscolheMes, value 4 on page 2's bar shows the 13a code 12.005.0010-0.
        f.VScrollBar1.Value = 4
        Assert.Equal("12.005.0010-0", f.TextBox1.Text)
    End Sub

    ' A 13a line is priced from the 13a file of the month typed, or marked when that month
    ' has none.
    <Fact>
    Sub MudaMesComLinha13a_PrecoDoMesDigitadoOuMarcada()
        Dim f = Abre()
        Seleciona(f)
        EscolheMes(f, "2013/03")
        Seleciona(f)
        Clica(f, "Button25_Click")
        Seleciona(f)
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui seleção (3 itens selecionados)"
        Clica(f, "Button10_Click")
        EscolheMes(f, "2010/11")
        Dim g = f.DataGridView4
        Responde(Sub() Clica(f, "Button67_Click"), "1111")
        ' With 1111 the 12a and SCO lines are repriced, but the 13a line keeps 364.45 and is set
        ' in bold. With 0313 it is priced from that month and its style font is cleared to
        ' Nothing.
        Assert.Equal("12.001.005-0 313.73 12.001.0005-0 364.45 AL 05.05.0050 307.22",
                     String.Join(" ", From r In {0, 1, 2} Select g.Rows(r).Cells(1).Value & " " & g.Rows(r).Cells(4).Value))
        Assert.True(g.Rows(1).DefaultCellStyle.Font.Bold)
        Responde(Sub() Clica(f, "Button67_Click"), "0313")
        Assert.Equal("364.45", g.Rows(1).Cells(4).Value)
        Assert.Null(g.Rows(1).DefaultCellStyle.Font)
    End Sub

    ' The inputs of a budget are priced in its own system, not in the one page 1 shows.
    <Fact>
    Sub InsumosDoOrcamento_NoSistemaDoOrcamento()
        Dim f = Abre()
        Clica(f, "Button66_Click")
        f.ListBox5.SelectedItem = "Inclui item 12.001.005-0"
        Mid(MatrizPlan(2), 957, 15) = "2"
        EncheGridPlan()
        EscolheMes(f, "2013/03")
        Responde(Sub() Clica(f, "Button64_Click"))
        Dim g = f.DataGridView3
        ' Linha finds the row whose column 0 holds a code, or -1 when there is none. Composto
        ' reads the composed total; both use the budget's 12a system although page 1 shows 13a.
        Assert.Equal("0.4200", g.Rows(Linha(g, 0, "00210")).Cells(3).Value)
        Assert.Equal("600.47", Composto(f))
        ' One input's quantities from two lines add up to a shorter text: 4.4 h of servente with
        ' 12.001.010-0 x 5.5 and 5.6 h with 12.001.020-0 x 8. A line out of the catalogues with
        ' no description is listed as it is.
        ReDim Preserve MatrizPlan(4)
        MatrizPlan(3) = MatrizPlan(2)
        Mid(MatrizPlan(2), 17, 15) = "12.001.010-0" : Mid(MatrizPlan(2), 957, 15) = "5.5"
        Mid(MatrizPlan(3), 17, 15) = "12.001.020-0" : Mid(MatrizPlan(3), 957, 15) = "8"
        MatrizPlan(4) = Space(990)
        Mid(MatrizPlan(4), 17, 15) = "X1" : Mid(MatrizPlan(4), 942, 15) = "10" : Mid(MatrizPlan(4), 957, 15) = "2"
        EncheGridPlan()
        Responde(Sub() Clica(f, "Button64_Click"))
        ' 10.00000000 is 4.4 + 5.6 hours of servente. X1 is listed with 10 x 2 = 20.0000 in column
        ' 7.
        Assert.Equal("10.00000000", g.Rows(Linha(g, 0, "01910")).Cells(4).Value)
        Assert.Equal("20.0000", g.Rows(Linha(g, 0, "X1")).Cells(7).Value)
        ' A service's own composition, in the sheet or on the page, leaves that line out.
        Seleciona(f)
        Clica(f, "Button52_Click")
        Assert.DoesNotContain(Pasta(1), Function(l) l.StartsWith("X1"))
        Responde(Sub() Clica(f, "Button64_Click"))
        f.TabControl1.SelectedIndex = 0
        ' Switching the tab away and back rebuilds the inputs page without the X1 line.
        f.TabControl1.SelectedIndex = 3
        Assert.Equal(-1, Linha(g, 0, "X1"))
    End Sub
End Class
