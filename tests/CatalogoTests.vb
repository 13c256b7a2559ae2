' The catalogue jobs of FRMserv and FRMwords on the sample data.
Public Class CatalogoTests

    <Fact>
    Sub Inicio_MostraOPrimeiroServicoEmop12a()
        ' Abre loads the form on untouched sample data with no session file, so these asserts pin
        ' the start-up state: EMOP 12a, its first service, prices of 11/2010.
        Dim f = Abre()
        Assert.Equal("sistema EMOP 12a", f.TextBox5.Text)
        Assert.Equal("12.001.005-0", f.TextBox1.Text)
        Assert.Equal("M3", f.TextBox3.Text)
        Assert.StartsWith("Argamassa de cimento e areia", f.TextBox4.Text)
        Assert.Equal("R$ 300.23", f.TextBox6.Text)
        Assert.Equal("preços 11/2010", f.TextBox2.Text)
    End Sub

    <Fact>
    Sub Navegacao_BarraPercorreCadaSistema()
        Dim f = Abre()
        ' Setting Value raises the bar's ValueChanged event, so the form moves to the bar's second
        ' place, the catalogue's second service.
        f.VScrollBar2.Value = 2
        Assert.Equal("12.001.010-0", f.TextBox1.Text)
        Assert.Equal("R$ 27.13", f.TextBox6.Text)
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        Assert.Equal("AL 05.05.0100", f.TextBox1.Text)
        Assert.Equal("R$ 26.40", f.TextBox6.Text)
        Clica(f, "Button11_Click")
        f.VScrollBar2.Value = 2
        Assert.Equal("00072131", f.TextBox1.Text)
        ' Each system keeps its own place.
        Clica(f, "Button10_Click")
        ' The bar was last at 2 in EMOP, and switching back shows that service again rather than
        ' the first.
        Assert.Equal("12.001.010-0", f.TextBox1.Text)
    End Sub

    <Fact>
    Sub TrocaSistema_MostraOCatalogoEscolhido()
        Dim f = Abre()
        Clica(f, "Button25_Click")
        Assert.Equal("sistema SCO", f.TextBox5.Text)
        Assert.Equal("SCO serviços", f.TabPage1.Text)
        Assert.Equal("AL 05.05.0050", f.TextBox1.Text)
        Clica(f, "Button11_Click")
        Assert.Equal("SINAPI - RJ", f.TextBox5.Text)
        Assert.Equal("00072130", f.TextBox1.Text)
        Assert.Equal("R$ 38.90", f.TextBox6.Text)
        Clica(f, "Button10_Click")
        Assert.Equal("sistema EMOP 12a", f.TextBox5.Text)
        ' A place kept from a larger catalogue, as a session of another month leaves it, is the
        ' catalogue's last service.
        RE = 99 : RF = 99 : RS = 99
        ' Each switch below is checked against that catalogue's last service in the sample data.
        Clica(f, "Button11_Click")
        Assert.Equal("00074012", f.TextBox1.Text)
        Clica(f, "Button25_Click")
        Assert.Equal("PT 10.05.0050", f.TextBox1.Text)
        Clica(f, "Button10_Click")
        Assert.Equal("17.020.010-0", f.TextBox1.Text)
    End Sub

    <Fact>
    Sub MesBase_TrocaOsPrecosEmCadaSistema()
        Dim f = Abre()
        f.VScrollBar2.Value = 2
        ' The month is picked from the list that Button28 fills; picking it reprices the service
        ' shown, here from R$ 27.13 to R$ 28.14.
        EscolheMes(f, "2011/11")
        Assert.Equal("R$ 28.14", f.TextBox6.Text)
        Assert.Equal("preços 11/2011", f.TextBox2.Text)
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        EscolheMes(f, "2011/11")
        Assert.Equal("AL 05.05.0100", f.TextBox1.Text)
        Assert.Equal("R$ 27.80", f.TextBox6.Text)
        ' A SCO month before 2006 is refused, and the month in use stays.
        For Each a In Directory.GetFiles(".", "rio*1110*")
            ' Copies of the SCO 1110 files under 0505 names make 2005/05 appear in the month list,
            ' which EscolheMes asserts before picking it.
            File.Copy(a, a.Replace("1110", "0505"))
        Next
        ' No text is queued: only the message box of the refusal is expected, and Responde answers
        ' it with OK.
        Responde(Sub() EscolheMes(f, "2005/05"))
        ' The month picked at 2011/11 is kept as "1111", year and month in two digits each.
        Assert.Equal("1111", MesbaseF)
        Clica(f, "Button11_Click")
        EscolheMes(f, "2011/07")
        Assert.Equal("R$ 40.26", f.TextBox6.Text)
        ' A month from 1208 on is EMOP 13a.
        Clica(f, "Button10_Click")
        EscolheMes(f, "2013/03")
        Assert.Equal("sistema EMOP 13a", f.TextBox5.Text)
        ' 1303 is at or past 1208, so the form goes to 13a, whose codes have four digits in the
        ' middle group, and the bar's place 2 is 0010.
        Assert.Equal("12.001.0010-0", f.TextBox1.Text)
        Assert.Equal("R$ 32.92", f.TextBox6.Text)
        f.VScrollBar2.Value = 1
        Assert.Equal("12.001.0005-0", f.TextBox1.Text)
    End Sub

    <Fact>
    Sub ListaDeServicosEInsumos()
        Dim f = Abre()
        f.TabControl1.SelectedIndex = 1
        f.VScrollBar1.Value = 3
        ' The third place of VScrollBar1 on the list tab is the catalogue's third service.
        Assert.Equal("12.001.020-0", f.TextBox1.Text)
        Assert.NotEqual(-1, Linha(f.DataGridView1, 0, "12.005.010-0"))
        f.TabControl1.SelectedIndex = 2
        Dim r = Linha(f.DataGridView2, 0, "00113")
        Assert.Equal("BETONEIRA 320 LITROS", f.DataGridView2.Rows(r).Cells(2).Value)
        ' A re-used element shows the service it stands for, at that service's price.
        r = Linha(f.DataGridView2, 0, "04010")
        Assert.Equal("12.001.005-0", f.DataGridView2.Rows(r).Cells(1).Value)
        ' Column 4 holds the re-used element's price with four decimals, here the R$ 300.23 of
        ' 12.001.005-0 from the start-up screen.
        Assert.Equal("300.2300", f.DataGridView2.Rows(r).Cells(4).Value)
    End Sub

    <Fact>
    Sub PaginasDoCatalogo_BarraEmopMesDaListaEPrecoAdotado13a()
        Dim f = Abre()
        Clica(f, "Button25_Click")
        ' The bar takes the focus (its Enter event).
        GetType(Control).GetMethod("OnEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.VScrollBar2, New Object() {EventArgs.Empty})
        Assert.Equal("AL 05.05.0050", f.TextBox1.Text)
        ' Page 2's EMOP button from SINAPI at an EMOP month before 1208 opens 12a.
        Clica(f, "Button11_Click")
        Clica(f, "Button36_Click")
        Assert.Equal("sistema EMOP 12a", f.TextBox5.Text)
        f.VScrollBar2.Value = 2
        f.TabControl1.SelectedIndex = 1
        ' The list tab's label writes the year in two digits, "11/10", unlike TextBox2's
        ' "11/2010".
        Assert.Equal("preços 11/10", f.TextBox9.Text)
        f.TabControl1.SelectedIndex = 0
        EscolheMes(f, "2013/03")
        f.TabControl1.SelectedIndex = 3
        Assert.Equal("12.001.0010-0", f.TextBox14.Text)
        ' Tab 3 is the composition grid; at 2013/03 the adopted price matches the catalogue's R$
        ' 32.92.
        Assert.Equal("32.92", Adotado(f))
    End Sub

    <Fact>
    Sub Composicao_Emop12aEmop13aESco()
        Dim f = Abre()
        ' Labour and re-used inputs whose description is blank in the catalogue are listed all the
        ' same.
        File.WriteAllText("emopele.dcx", File.ReadAllText("emopele.dcx").Replace("SERVENTE", Space(8)))
        ' Each blanked text is replaced by the same number of spaces, 8 for "SERVENTE" and 32 for
        ' the mortar, so the fixed-width records keep their offsets.
        File.WriteAllText("Emel130313.dcx", File.ReadAllText("Emel130313.dcx").Replace("SERVENTE", Space(8)).Replace("ARGAMASSA DE CIMENTO E AREIA 1:4", Space(32)))
        ' Abre already loaded the catalogues, so they are read again from the edited files.
        CarregaCatalogosEmop()
        f.VScrollBar2.Value = 2
        f.TabControl1.SelectedIndex = 3
        Assert.Equal("12.001.010-0", f.TextBox14.Text)
        Assert.NotEqual(-1, Linha(f.DataGridView3, 0, "00113") + Linha(f.DataGridView3, 0, "00610"))
        ' Column 1 holds the group headings; the re-used element must come after "4 -
        ' RE-UTILIZADAS".
        Assert.True(Linha(f.DataGridView3, 0, "04010") > Linha(f.DataGridView3, 1, "4 - RE-UTILIZADAS"))
        ' The blanked description shows as an empty cell, and the row is kept.
        Assert.Equal("", f.DataGridView3.Rows(Linha(f.DataGridView3, 0, "01910")).Cells(1).Value)
        Assert.Equal("27.13", Composto(f))
        f.TabControl1.SelectedIndex = 0
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        f.TabControl1.SelectedIndex = 3
        ' SCO codes in the composition carry the prefix RSE.
        Assert.NotEqual(-1, Linha(f.DataGridView3, 0, "RSE004010"))
        Assert.Equal("26.40", Composto(f))
        f.TabControl1.SelectedIndex = 0
        Clica(f, "Button10_Click")
        EscolheMes(f, "2013/03")
        f.TabControl1.SelectedIndex = 3
        Assert.Equal("12.001.0010-0", f.TextBox14.Text)
        Assert.Equal("", f.DataGridView3.Rows(Linha(f.DataGridView3, 0, "04010")).Cells(1).Value)
        Assert.Equal("", f.DataGridView3.Rows(Linha(f.DataGridView3, 0, "01910")).Cells(1).Value)
        Assert.Equal("32.92", Composto(f))
    End Sub

    ' A composition that fills MatrizCompo, with a not-reduced item besides, is shown whole: as the
    ' inputs of a budget, in 12a and in 13a.
    <Fact>
    Sub ComposicaoCheia_MostradaInteira()
        Dim f = Abre()
        For i = 1 To UBound(MatrizCompo)
            MatrizCompo(i) = "M00210          1"
        Next
        ' Every slot of MatrizCompo holds element 00210 with quantity 1, so the grid must take the
        ' array to its last slot.
        EncheGridCompoABC()
        Assert.Equal("420.00", Composto(f))
        ReDim MatrizNaoReduzidos(2, 8)
        MatrizNaoReduzidos(1, 1) = "X1" : MatrizNaoReduzidos(1, 8) = "5"
        EncheGridCompo("")
        ' The not-reduced item adds its column-8 value: 420.00 + 5 = 425.00.
        Assert.Equal("425.00", Composto(f))
        EscolheMes(f, "2013/03")
        EncheGridCompo13a("")
        Assert.Equal("515.00", Composto(f))
        ' MatrizNaoReduzidos is module state that Abre does not reset, and tests share one
        ' process, so X1 is dropped before later tests run.
        ReDim MatrizNaoReduzidos(1, 8)
    End Sub

    ' An input in the last record of its table is found: a 12a element price, a SINAPI input.
    <Fact>
    Sub Insumo_AchadoNoUltimoRegistro()
        Abre()
        ' The appended record, " 05000" and a price field padded to 24, becomes the table's last
        ' record.
        File.AppendAllText("EMEL1110.DCX", " 05000" & "12.34".PadRight(24))
        Assert.Equal("12.34", AchaPrixElemEmop("05000"))
        File.AppendAllText("SnpInsu0611.dcx", " 0009999900001".PadRight(400) & " 0009999900002".PadRight(400))
        CarregaSinapi()
        ' The second appended SINAPI record is the last one loaded, so its index equals
        ' UBound(SnpInsu).
        Assert.Equal(UBound(SnpInsu), AchaElemSinapi("0009999900002"))
    End Sub

    ' Clicks the code cell of a re-used element in the composition grid.
    Private Sub Reduz(ByVal f As FRMserv, ByVal codigo As String)
        Dim r = Linha(f.DataGridView3, 0, codigo)
        ' As a real click would, the current cell moves to the code cell before the handler runs.
        f.DataGridView3.CurrentCell = f.DataGridView3.Rows(r).Cells(0)
        Clica(f, "DataGridView3_CellContentClick", New DataGridViewCellEventArgs(0, r))
    End Sub

    <Fact>
    Sub ReduzReutilizada_TrazSeusInsumosParaAComposicao()
        Dim f = Abre()
        f.VScrollBar2.Value = 2
        f.TabControl1.SelectedIndex = 3
        ' Element 00210 appears only after the re-used element 04010 is reduced.
        Assert.Equal(-1, Linha(f.DataGridView3, 0, "00210"))
        Reduz(f, "04010")
        Assert.Equal(-1, Linha(f.DataGridView3, 0, "04010"))
        Assert.NotEqual(-1, Linha(f.DataGridView3, 0, "00210"))
        Assert.NotEqual(-1, Linha(f.DataGridView3, 0, "00610"))
        ' The prices of the service shown stay: its inputs are scaled with the re-used row's loss.
        Assert.Equal("27.13 27.13", Composto(f) & " " & Adotado(f))
        f.TabControl1.SelectedIndex = 0
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        f.TabControl1.SelectedIndex = 3
        Reduz(f, "RSE004010")
        Assert.Equal(-1, Linha(f.DataGridView3, 0, "RSE004010"))
        Assert.NotEqual(-1, Linha(f.DataGridView3, 0, "MAT000210"))
        ' SCO behaves the same: RSE004010 gives way to its inputs, MAT000210 among them, and both
        ' prices stay 26.40.
        Assert.Equal("26.40 26.40", Composto(f) & " " & Adotado(f))
        ' A merged quantity shorter than the text it replaces: the service's 0.868 h of servente
        ' and the .132 h its re-used mortar brings make 1.
        File.WriteAllText("emopcom.dcx", File.ReadAllText("emopcom.dcx").Replace("12.001.010-0004019100.8  ", "12.001.010-0004019100.868"))
        CarregaCatalogosEmop()
        f.TabControl1.SelectedIndex = 0
        Clica(f, "Button10_Click")
        f.TabControl1.SelectedIndex = 3
        ' Button10 brings back EMOP at the bar's place 2, service 12.001.010-0, whose composition
        ' is read again from the edited file.
        Reduz(f, "04010")
        ' Column 4 is the quantity, shown with eight decimals: 0.868 + 0.132 = 1.
        Assert.Equal("1.00000000", f.DataGridView3.Rows(Linha(f.DataGridView3, 0, "01910")).Cells(4).Value)
    End Sub

    ' "busca código": a whole code, or a group's five digits for the group's index row.
    <Fact>
    Sub BuscaPorCodigo_CodigoOuGrupo()
        Dim f = Abre()
        ' Button21 opens an input box, and Responde types the code into it and presses OK.
        Responde(Sub() Clica(f, "Button21_Click"), "12.001.020-0")
        Assert.Equal("12.001.020-0", f.TextBox1.Text)
        ' The offset 3 * 230 falls after the third record, and the inserted record is 12 + 200 +
        ' 18 = 230 characters, so the record width is kept.
        File.WriteAllText("emopser.dcx", File.ReadAllText("emopser.dcx").Insert(3 * 230, " 12.001999-0" & "INDICE DO GRUPO".PadRight(200) & "UN".PadRight(18)))
        CarregaCatalogosEmop()
        Responde(Sub() Clica(f, "Button21_Click"), "12001")
        ' The code is stored as "12.001999-0" and shown as "12.001.999-0".
        Assert.Equal("12.001.999-0", f.TextBox1.Text)
    End Sub

    <Fact>
    Sub BuscaPorPalavras_AchaUmAUmOsServicosComAsDuas()
        Dim f = Abre()
        ' Abre cleared the default instance, so this is a fresh FRMwords tied to the fresh
        ' FRMserv.
        Dim w As FRMwords = Tormeno.My.MyProject.Forms.FRMwords
        w.TextBox1.Text = "pintura"
        w.TextBox2.Text = "látex"
        Clica(w, "Button1_Click")
        Assert.StartsWith("17.017.010-0", w.TextBox3.Text)
        Assert.Equal("17.017.010-0", f.TextBox1.Text)
        Clica(w, "Button1_Click")
        Assert.Equal("17.017.020-0", f.TextBox1.Text)
        Clica(w, "Button1_Click")
        Assert.StartsWith("Não foi encontrada", w.TextBox3.Text)
        ' After the last match, Button2, which adds the found service to the selection, is
        ' disabled.
        Assert.False(w.Button2.Enabled)
        ' The second word, shorter than the first, closes the description.
        w.TextBox1.Text = "emassamento"
        w.TextBox2.Text = "pintura"
        Clica(w, "Button1_Click")
        Assert.Equal("17.020.010-0", f.TextBox1.Text)
    End Sub

    <Fact>
    Sub Selecao_CadaItemVoltaNoMesEmQueFoiSelecionado()
        Dim f = Abre()
        Dim w As FRMwords = Tormeno.My.MyProject.Forms.FRMwords
        w.TextBox1.Text = "pintura"
        w.TextBox2.Text = "látex"
        Clica(w, "Button1_Click")
        Clica(w, "Button2_Click")
        ' A selection entry is the code padded to 15 characters, then the month and a space: 12 +
        ' 3 = 15 here, and 13 + 2 = 15 for "AL 05.05.0100".
        Assert.Equal("17.017.010-0   1110 ", MatrizSel(1))
        EscolheMes(f, "2011/11")
        f.VScrollBar2.Value = 3
        ' Button24 adds the service shown, 12.001.020-0 at 2011/11, as the second item; the next
        ' one adds 2013/03's service as the third.
        Clica(f, "Button24_Click")
        EscolheMes(f, "2013/03")
        Clica(f, "Button24_Click")
        Clica(f, "Button7_Click")
        ' Button7 steps back one item, so two clicks from the third reach the first.
        Clica(f, "Button7_Click")
        Assert.Equal("17.017.010-0", f.TextBox1.Text)
        Assert.Equal("R$ 6.65", f.TextBox6.Text)
        Clica(f, "Button8_Click")
        Assert.Equal("12.001.020-0", f.TextBox1.Text)
        ' Item 2 comes back at its own month's price, 2011/11, not the 2013/03 in use.
        Assert.Equal("R$ 50.82", f.TextBox6.Text)
        Clica(f, "Button8_Click")
        Assert.Equal("sistema EMOP 13a", f.TextBox5.Text)
        Assert.Equal("preços 03/2013", f.TextBox2.Text)
    End Sub

    <Fact>
    Sub SelecaoSco_PrecoDoMesDoItemNoQuadroENaPlanilha()
        Dim f = Abre()
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        Clica(f, "Button24_Click")
        EscolheMes(f, "2011/11")
        f.VScrollBar2.Value = 3
        Clica(f, "Button24_Click")
        EscolheMes(f, "2010/11")
        Clica(f, "Button9_Click_1")
        Dim linhas = Pasta(1)
        Assert.StartsWith("AL 05.05.0100" & vbTab & "1110", linhas(0))
        Assert.EndsWith(vbTab & "26.40", linhas(0))
        Assert.StartsWith("AL 05.05.0150" & vbTab & "1111", linhas(1))
        ' Each row holds the code, then the item's month, and ends with the price of that month.
        Assert.EndsWith(vbTab & "49.83", linhas(1))
        ' The month in use is back, tables and all.
        f.VScrollBar2.Value = 2
        ' After the export the month in use is back to 2010/11, so the bar's place 2 shows the
        ' 1110 price.
        Assert.Equal("R$ 26.40", f.TextBox6.Text)
        Clica(f, "Button8_Click")
        Assert.Equal("AL 05.05.0150", f.TextBox1.Text)
        Assert.Equal("R$ 49.83", f.TextBox6.Text)
        Clica(f, "Button7_Click")
        Assert.Equal("R$ 26.40", f.TextBox6.Text)
        Assert.Equal("preços 11/2010", f.TextBox2.Text)
    End Sub

    <Fact>
    Sub Selecao_AnteriorEProximoVoltamAosItens()
        Dim f = Abre()
        Clica(f, "Button24_Click")
        Clica(f, "Button25_Click")
        f.VScrollBar2.Value = 2
        Clica(f, "Button24_Click")
        ' Two items were added, one from EMOP and one from SCO.
        Assert.Equal("2 itens selecionados", f.Label1.Text)
        Assert.Equal("AL 05.05.0100  1110 ", MatrizSel(2))
        Clica(f, "Button7_Click")
        Assert.Equal("12.001.005-0", f.TextBox1.Text)
        Assert.Equal("sistema EMOP 12a", f.TextBox5.Text)
        Assert.Equal("R$ 300.23", f.TextBox6.Text)
        Clica(f, "Button8_Click")
        ' Button8 goes forward to item 2, which brings back SCO.
        Assert.Equal("AL 05.05.0100", f.TextBox1.Text)
    End Sub
End Class
