' Button, list box, tab and scroll bar handlers for the service catalogue form, driving which
' price system and month base are shown and which catalogue record fills the display. Shared state
' carries the selection: Sistema holds the mode letter ("F", "E", "e" or "S"), MesbaseF, MesbaseE
' and MesbaseS hold each system's month base, and RF, RE and RS hold the current record index for
' each system. The handlers follow a common order: switch the system with TrocaSistema or reload
' prices with CarregaSCO or CarregaSinapi, locate a record with AchaRF, AchaRe or AchaRS, fill the
' display with an EncheQuadro routine, then move the scroll bars. Setting VScrollBar1.Value raises
' VScrollBar1_ValueChanged, which refills the display and the service grid a second time from the
' bar's value. Buttons 7 and 8 step backward and forward through the saved selection array
' MatrizSel, working out which system each entry belongs to from the shape of its code.
Partial Public Class FRMserv

    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        ' Hides the popup list before FRMwords is shown, which is the same first step most
        ' handlers here take.
        ListBox1.Visible = False
        FRMwords.Visible = True
        FRMwords.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' chama a calculadora do windows
        ListBox1.Visible = False


        ' Dir returns an empty string when the path does not exist, so the first path is tried and
        ' then the second, and the click does nothing if neither is found.
        If Dir("C:\WINDOWS\CALC.EXE") = "" Then
            If Dir("C:\windows\system32\calc.exe") = "" Then Exit Sub
            Shell("C:\windows\system32\calc.exe", AppWinStyle.NormalFocus)
            Exit Sub
        End If
        Shell("C:\WINDOWS\CALC.EXE", AppWinStyle.NormalFocus)


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListBox1.Visible = False
        ' DateString has the form MM-dd-yyyy, so the Mid calls rebuild it as day, month and
        ' four-digit year, giving one memo file name per calendar day inside Diretorio.
        Dim n = DateString
        Dim ArqMemo = Mid(n, 4, 2) & Mid(n, 1, 2) & Mid(n, 7, 4) & ".txt"
        ' The file name is appended to the editor path with no quoting, so a Diretorio containing
        ' spaces splits the argument.
        Shell("C:\windows\NOTEPAD.EXE " & Diretorio & ArqMemo, AppWinStyle.NormalFocus)


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ListBox1.Visible = False
        Dim s = "Obrelix é um programa destinado a promover consultas e elaborar orçamentos utilizando"
        s = s & " os sistemas SCO-RIO (Prefeitura da Cidade do Rio de Janeiro), EMOP ( Estado do Rio de Janeiro) e SINAPI-RJ"
        s = s & " (Caixa Economica Federal)" & Ch
        s = s & "Suporte técnico e informações : Empresa Exemplo " & Ch
        s = s & "Rua Exemplo 100  CEP 00000-000 - Rio de Janeiro-RJ" & Ch
        s = s & " contato@suporte.example   www.suporte.example  tel : (21) 5550 0100" & Ch & Ch
        s = s & "versão 4 "
        MsgBox(s, vbInformation, "")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ListBox1.Visible = False

        ' The help text names the active system from the Sistema letter; lowercase "e" matches
        ' none of the three tests, so in that mode no system name is added.
        Dim s = "V. está no modo CATALOGO DE SERVIÇOS "
        If Sistema = "F" Then s = s & " SCO-RIO"
        If Sistema = "E" Then s = s & " EMOP"
        If Sistema = "S" Then s = s & " SINAPI"
        s = s & Ch2 & Ch
        s = s & "* Use a barra de rolamento na caixa 'NAVEGAÇÃO' para percorrer o catálogo." & Ch2
        s = s & "* Alterne entre os sistemas SCO-RIO, EMOP e SINAPI-RJ clicando no botão apropriado (caixa 'sistema' )" & Ch2
        s = s & "* O comando 'mês base' abre uma caixa de diálogo onde aparecem as base de preços mensais disponiveis em seu sistema. " & Ch2
        s = s & "* O comando Excel irá gerar uma planilha Excel contendo os itens de serviço com os preços do mês base selecionado" & Ch2
        s = s & "* Utilize os comandos de BUSCA para localizar seu item ." & Ch2
        s = s & "* Utilize os comandos de SELEÇÃO para selecionar itens de seu interesse." & Ch2
        s = s & "* O conjunto de itens selecionados pode ser transferido para seu orçamento, ou listados em uma planilha Excel, "
        s = s & " proporcionanado meio para elaborar orçamento rápido sem a digitação do itens de serviços." & Ch2
        s = s & "* Grave sua seleção de itens para utilizar posteriormente." & Ch2
        s = s & "* Você pode inserir itens extra catálogos : Use o comando 'EMOP extra-catálogo'" & Ch2 & Ch
        s = s & "SUPORTE TÉCNICO :  tel/fax : (21)-5550 0100 " & Ch
        s = s & "down-loads e atualizações: www.suporte.example     e-mail  : contato@suporte.example"
        MsgBox(s, vbInformation, "")
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListBox1.Visible = False

    End Sub

    ''' <summary>
    ''' Steps back one entry in MatrizSel and shows it, switching system and month base to match the
    ''' entry. Each entry holds the code in columns 1 to 15 and the month base in columns 16 to 20.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        RSel -= 1
        ' Keeps RSel at index 1 or above. If the entry landed on is blank, RSel moves forward one
        ' again; so from RSel = 1 the decrement gives 0, the clamp gives 1, and a blank entry 1
        ' ends the click at entry 2.
        If RSel <= 0 Then RSel = 1
        Dim n As String = Trim(Mid(MatrizSel(RSel), 1, 15))
        If n = "" Then RSel += 1
        n = Trim(Mid(MatrizSel(RSel), 1, 15))
        ' A 13-character code with a space in position 3 is treated as an "F" code. Prices are
        ' reloaded only when the entry's month base differs from MesbaseF, and this reload happens
        ' before the system switch.
        If Len(n) = 13 And Mid(n, 3, 1) = " " Then
            If MesbaseF <> Trim(Mid(MatrizSel(RSel), 16, 5)) Then MesbaseF = Trim(Mid(MatrizSel(RSel), 16, 5)) : CarregaSCO()
            If Sistema <> "F" Then Call TrocaSistema("F")
            RF = AchaRF(n)
            EncheQuadroSCO(RF)
            ' Setting VScrollBar1.Value raises VScrollBar1_ValueChanged whenever the value
            ' changes, so that handler refills the display and the service grid from the same
            ' index.
            VScrollBar2.Value = RF
            VScrollBar1.Value = RF
            Exit Sub
        End If
        ' A 13-character code with "-" in position 12 is the long code form for the "e" mode.
        ' MesbaseE is overwritten every time, and the "e" files are opened after the switch.
        If Len(n) = 13 And Mid(n, 12, 1) = "-" Then
            MesbaseE = Trim(Mid(MatrizSel(RSel), 16, 5))
            If Sistema <> "e" Then Call TrocaSistema("e")
            AbreArquivosEmop13a()
            RE = AchaRe(n)
            EncheQuadroEmop13(RE)
            VScrollBar2.Value = RE
            VScrollBar1.Value = RE
            Exit Sub
        End If
        ' A 12-character code with "-" in position 11 is the short code form for the "E" mode.
        If Len(n) = 12 And Mid(n, 11, 1) = "-" Then
            MesbaseE = Trim(Mid(MatrizSel(RSel), 16, 5))
            If Sistema <> "E" Then Call TrocaSistema("E")
            RE = AchaRe(n)
            EncheQuadroEmop(RE)
            VScrollBar2.Value = RE
            VScrollBar1.Value = RE
            Exit Sub
        End If

        ' Any code matching none of the shapes above is treated as an "S" entry. Prices are
        ' reloaded only when the month base changes.
        If Sistema <> "S" Then Call TrocaSistema("S")
        If MesbaseS <> Trim(Mid(MatrizSel(RSel), 16, 5)) Then MesbaseS = Trim(Mid(MatrizSel(RSel), 16, 5)) : CarregaSinapi()
        RS = AchaRS(n)
        EncheQuadroSNP(RS)
        VScrollBar2.Value = RS
        VScrollBar1.Value = RS
    End Sub

    ''' <summary>
    ''' Steps forward one entry in MatrizSel; it mirrors Button7_Click but updates only VScrollBar2,
    ''' and for "F" codes it moves neither scroll bar.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        RSel += 1

        ' Keeps RSel at UBound(MatrizSel) or below. A blank entry moves RSel back one, so a
        ' forward step onto an empty slot leaves the display on the entry before it.
        If RSel > UBound(MatrizSel) Then RSel = UBound(MatrizSel)
        Dim n As String = Trim(Mid(MatrizSel(RSel), 1, 15))
        If n = "" Then RSel -= 1

        n = Trim(Mid(MatrizSel(RSel), 1, 15))
        If Len(n) = 13 And Mid(n, 3, 1) = " " Then
            If MesbaseF <> Trim(Mid(MatrizSel(RSel), 16, 5)) Then MesbaseF = Trim(Mid(MatrizSel(RSel), 16, 5)) : CarregaSCO()
            If Sistema <> "F" Then Call TrocaSistema("F")
            RF = AchaRF(n)
            EncheQuadroSCO(RF)
            Exit Sub
        End If
        If Len(n) = 12 And Mid(n, 11, 1) = "-" Then
            MesbaseE = Trim(Mid(MatrizSel(RSel), 16, 5))
            If Sistema <> "E" Then Call TrocaSistema("E")
            RE = AchaRe(n)
            EncheQuadroEmop(RE)
            VScrollBar2.Value = RE
            Exit Sub
        End If
        If Len(n) = 13 And Mid(n, 12, 1) = "-" Then
            MesbaseE = Trim(Mid(MatrizSel(RSel), 16, 5))
            ' Unlike the backward step, the "e" files are opened here before TrocaSistema is
            ' called.
            Call AbreArquivosEmop13a()
            If Sistema <> "e" Then Call TrocaSistema("e")
            RE = AchaRe(n)
            EncheQuadroEmop13(RE)
            VScrollBar2.Value = RE
            Exit Sub
        End If
        If Sistema <> "S" Then Call TrocaSistema("S")
        If MesbaseS <> Trim(Mid(MatrizSel(RSel), 16, 5)) Then MesbaseS = Trim(Mid(MatrizSel(RSel), 16, 5)) : CarregaSinapi()
        RS = AchaRS(n)
        EncheQuadroSNP(RS)
        VScrollBar2.Value = RS

    End Sub



    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

    End Sub


    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ListBox1.Visible = False
        Dim a As String
        ' MesbaseE is read as two 2-character halves and swapped before the numeric test; for
        ' example "0812" becomes "1208", which selects "e", while "0712" becomes "1207", which
        ' selects "E".
        a = Mid(MesbaseE, 3, 2) & Mid(MesbaseE, 1, 2)
        If Val(a) >= 1208 Then Call TrocaSistema("e")
        If Val(a) < 1208 Then Call TrocaSistema("E")
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ListBox1.Visible = False
        ' The switch to "S" happens only when another system is active.
        If Sistema = "S" Then
        Else
            TrocaSistema("S")
        End If

    End Sub


    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        SaiDoObrelix()
    End Sub

    Private Sub Button9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' seleções no menu 'busca'
        ArquivoSelNoExcel()
    End Sub

    ''' <summary>
    ''' Jumps the display to the first record of the group whose two-character prefix begins the
    ''' chosen list line, by building that group's header code in the format of the active system.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' lista de elementos : menu 'busca'

        Dim n As String
        Dim Rcod As Integer
        If Sistema = "F" Then
            n = Mid(ListBox2.Text, 1, 2)
            ' Pads the two-character group prefix with zeros to build the group's header code,
            ' e.g. "AL" becomes "AL00000000".
            n = n & "00000000"
            Rcod = AchaRF(n)
            ' The lookup result is negated and one is added; for example a return of -40 fills the
            ' display from record 41.
            Rcod = -1 * Rcod
            EncheQuadroSCO(Rcod + 1)
        End If
        If Sistema = "E" Then
            n = Mid(ListBox2.Text, 1, 2)
            ' Builds the 12-character "E" code shape, the same length and dash position that
            ' Button7_Click tests for.
            n = n & ".000.000-0"
            Rcod = AchaRe(n)
            Rcod = -1 * Rcod
            EncheQuadroEmop(Rcod + 1)
        End If
        If Sistema = "e" Then
            n = Mid(ListBox2.Text, 1, 2)
            ' Builds the 13-character "e" code shape, with the dash in position 12.
            n = n & ".000.0000-0"
            Rcod = AchaRe(n)
            Rcod = -1 * Rcod
            EncheQuadroEmop13(Rcod + 1)
        End If

        ListBox2.Visible = False
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SaiDoObrelix()

    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Confirmation is asked only when MatrizPlan(2) or MatrizSel(1) holds non-blank text;
        ' answering No cancels the exit.
        If Trim(MatrizPlan(2)) <> "" Or Trim(MatrizSel(1)) <> "" Then
            If MsgBox("Orçamento/seleção de itens aberto(s). Sai sem gravar ?", vbYesNo) = vbNo Then Exit Sub
        End If
        SaiDoObrelix()

    End Sub

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        trocaMes()
    End Sub


    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        ' escolha de mes para troca sistema
        Dim ms As String = ListBox3.Text
        If ms = " ABANDONA" Then
            ListBox1.Visible = False
            ListBox3.Visible = False
            Exit Sub
        End If

        ' The month base is rebuilt from list text characters 6-7 followed by characters 3-4,
        ' giving the same 4-character form stored in MesbaseE, MesbaseF and MesbaseS.
        ms = Mid(ms, 6, 2) & Mid(ms, 3, 2)
        ' Choosing the month already loaded for the active system only closes the list, with no
        ' reload.
        If Sistema = "E" And ms = MesbaseE Then
            ListBox3.Visible = False
            Exit Sub
        End If
        If Sistema = "e" And ms = MesbaseE Then
            ListBox3.Visible = False
            Exit Sub
        End If
        If Sistema = "F" And ms = MesbaseF Then
            ListBox3.Visible = False
            Exit Sub
        End If
        If Sistema = "S" And ms = MesbaseS Then
            ListBox3.Visible = False
            Exit Sub
        End If

        ListBox3.Visible = False
        ListBox1.Visible = False
        If Sistema = "E" And MesbaseE = ms Then Exit Sub
        If Sistema = "e" And MesbaseE = ms Then Exit Sub
        If Sistema = "F" And MesbaseF = ms Then Exit Sub
        If Sistema = "S" And MesbaseS = ms Then Exit Sub
        If ms = " ABANDONA" Then Exit Sub

        If Sistema = "E" Or Sistema = "e" Then
            MesbaseE = ms
            ' The same half-swap as Button10_Click decides whether the chosen EMOP month runs in
            ' "e" or "E" mode, and the four status text boxes are labelled to match.
            If Val(Mid(ms, 3, 2) & Mid(ms, 1, 2)) >= 1208 Then
                Sistema = "e" : Call TrocaSistema("e") : TextBox5.Text = "sistema EMOP 13a" : TextBox10.Text = "sistema EMOP 13a" : TextBox8.Text = "sistema EMOP 13a" : TextBox13.Text = "sistema EMOP 13a"
            End If
            If Val(Mid(ms, 3, 2) & Mid(ms, 1, 2)) < 1208 Then
                Sistema = "E" : Call TrocaSistema("E") : TextBox5.Text = "sistema EMOP" : TextBox10.Text = "sistema EMOP" : TextBox8.Text = "sistema EMOP" : TextBox13.Text = "sistema EMOP"
            End If
            TextBox9.Text = "preços " & ms
            ' The GridElem flags are cleared after a month change; GridElemF and GridElemS are
            ' cleared the same way in their own branches.
            GridElemE = False
        End If
        If Sistema = "F" Then
            ' Builds a six-digit number from "20" plus the swapped halves; for example "1106"
            ' gives "200611", which is below 200612, so the month is refused and the lists are
            ' closed.
            If Val("20" & Mid(ms, 3, 2) & Mid(ms, 1, 2)) < 200612 Then
                MsgBox("esta versão do Obrelix não aceita preços SCO anteriores a dez/2006")
                ListBox1.Visible = False
                ListBox3.Visible = False
                Exit Sub
            End If
            MesbaseF = ms
            Call CarregaSCO()
            TextBox9.Text = "preços " & ms
            ' The record on display is looked up again by its code in TextBox1, so the same
            ' service stays in view under the new prices.
            RF = AchaRF(TextBox1.Text)
            EncheQuadroSCO(RF)
            GridElemF = False

        End If
        If Sistema = "S" Then
            MesbaseS = ms
            Call CarregaSinapi()
            TextBox9.Text = "preços " & ms
            RS = AchaRS(TextBox1.Text)
            EncheQuadroSNP(RS)
            GridElemS = False
        End If
        ' Both grids are refilled for every system once the month has been applied.
        Call EncheGridServ()
        Call EncheGridInsumos()

    End Sub


    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
        ' Does nothing when "F" is already active.
        If Sistema = "F" Then Exit Sub
        ListBox3.Visible = False
        Call TrocaSistema("F")
    End Sub

    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        ' se Sistema = E : carrega EMOP e checa se para preços 13a
        ListBox3.Visible = False
        ' Returns at once when either EMOP mode is active, so this button only enters EMOP from
        ' another system. The mode is then chosen from MesbaseE, using the same half-swap test as
        ' Button10_Click.
        If Sistema = "E" Or Sistema = "e" Then Exit Sub

        Dim m = MesbaseE
        m = Mid(m, 3, 2) & Mid(m, 1, 2)

        If Val(m) < 1208 Then Call TrocaSistema("E")
        If Val(m) >= 1208 Then Call TrocaSistema("e")
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        ListBox3.Visible = False
        If Sistema = "S" Then
        Else
            TrocaSistema("S")
        End If

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab 2 refills the input grid on every visit to it.
        If TabControl1.SelectedIndex = 2 Then EncheGridInsumos()

        If TabControl1.SelectedIndex = 3 Then
            ' When CurvaABC is set, tab 3 is left as it is.
            If CurvaABC Then                  ' é sequencia de insumos em ordem de grandeza. Não há grid a encher
                Exit Sub
            End If
            ' A service's own composition holds none of the budget's not-reduced items.
            ReDim MatrizNaoReduzidos(1, 8)
            ' The code, description and unit of the service on display are copied into the
            ' composition tab's header boxes.
            TextBox14.Text = TextBox1.Text
            TextBox15.Text = TextBox3.Text
            TextBox16.Text = TextBox4.Text

            ' EMOP codes fill the composition matrix and then the grid; the code length chooses
            ' the routine, 12 characters for the short form and 13 for the long form.
            If EhCodEmop(TextBox1.Text) Then
                EncheMatrizCompoEmop(TextBox1.Text)
                DataGridView3.RowCount = 1
                If Len(TextBox1.Text) = 12 Then EncheGridCompo(TextBox6.Text)
                If Len(TextBox1.Text) = 13 Then EncheGridCompo13a(TextBox6.Text)
            End If

            If EhCodSCO(TextBox1.Text) Then
                EncheMatrizCompoSCO(TextBox1.Text)
                DataGridView3.RowCount = 1
                EncheGridCompo(TextBox6.Text)
            End If

            ' In "S" mode the grid is cut to one row and a message is shown, because no
            ' composition is opened for this system.
            If Sistema = "S" Then
                DataGridView3.RowCount = 1
                Dim q1 As String = "Obrelix não  abre as composições analíticas do sistema SINAPI."

                q1 = q1 & "Para consultar as composições SINAPI, acesse o site abaixo e clique no link 'Serviços on-line :insumos e composições' " & Ch
                q1 = q1 & "http://www1.caixa.gov.br/gov/gov_social/municipal/programa_des_urbano/SINAPI/index.asp"
                MsgBox(q1)
                Exit Sub
            End If
        End If


        ' Tab 1 sets the bar's range to the active system's array before moving it to the current
        ' record; changing Value here raises VScrollBar1_ValueChanged.
        If TabControl1.SelectedIndex = 1 Then
            If Sistema = "E" Then
                VScrollBar1.Maximum = UBound(EmopSER)
                VScrollBar1.Value = RE

            End If
            If Sistema = "F" Then
                VScrollBar1.Maximum = UBound(RioSer)
                VScrollBar1.Value = RF
            End If
            If Sistema = "S" Then
                VScrollBar1.Maximum = UBound(SnpServ)
                VScrollBar1.Value = RS
            End If
        End If

    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged

        ' The maximum is reset on every change. In "e" mode it comes from the length of file
        ' number 1 divided by 350, so that file must already be open when the bar moves.
        If Sistema = "E" Then VScrollBar1.Maximum = UBound(EmopSER)
        If Sistema = "e" Then VScrollBar1.Maximum = LOF(1) / 350
        If Sistema = "F" Then VScrollBar1.Maximum = UBound(RioSer)
        If Sistema = "S" Then VScrollBar1.Maximum = UBound(SnpServ)

        ' The bar value becomes the record index for the active system, and both the display and
        ' the service grid are filled from it.
        If Sistema = "E" Then
            RE = VScrollBar1.Value
            EncheQuadroEmop(RE)
            EncheGridServ()
        End If
        If Sistema = "e" Then
            RE = VScrollBar1.Value
            EncheQuadroEmop13(RE)
            EncheGridServ()
        End If
        If Sistema = "F" Then
            RF = VScrollBar1.Value
            EncheQuadroSCO(RF)
            EncheGridServ()

        End If
        If Sistema = "S" Then
            RS = VScrollBar1.Value
            EncheQuadroSNP(RS)
            EncheGridServ()
        End If



        ' The service grid is scrolled back to its first row after each move.
        DataGridView1.FirstDisplayedScrollingRowIndex = 0
    End Sub

    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button41.Click
        CategoriaMenos()
    End Sub

    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        CategoriaMais()
    End Sub


 End Class
