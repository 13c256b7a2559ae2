' Drives the service-list screen's code search, chapter navigation and item selection across three
' price catalogues, switching on the shared Sistema flag: "E" and "e" are the two EMOP code
' layouts (12th and 13th edition, per the messages), "F" is SCO and "S" is SINAPI. Lookups go
' through AchaRe, AchaRF and AchaRS, and their results are stored in the cursor fields RE, RF and
' RS before the grid is redrawn with EncheQuadroEmop, EncheQuadroEmop13, EncheQuadroSCO or
' EncheGridServ. Chosen codes build up in the shared MatrizSel array, with RSel holding the slot
' last written, and Button33 clears that array. The other handlers show help or information
' messages, open Notepad or the calculator, or leave through SaiDoObrelix.
Partial Public Class FRMserv

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on ListBox4_SelectedIndexChanged can attach
    ''' to it; Button17 fills it with chapter entries whose first two characters are the chapter
    ''' prefix.
    ''' </summary>
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim a, c, d As String, i, j, k As Long
        If Sistema = "E" Or Sistema = "e" Then
            ' Saves the current EMOP cursor so that a failed search can put RE back and redraw the
            ' same place.
            j = RE
            d = "Digite o código EMOP procurado."
            c = InputBox(d, "busca por código")
            c = Trim(c)
            If c = "" Then Exit Sub
            ' Short codes are padded to a full code before formatting: for "E" the input 01020
            ' becomes 010209990 (nine digits), which the line below turns into 01.020.999-0; for
            ' "e" it becomes 0102099990, which is then formatted as 01.020.9999-0.
            If Sistema = "E" And Len(c) = 5 Then c = c + "9990"
            If Sistema = "e" And Len(c) = 5 Then c = c + "99990"
            ' Only raw digit strings of exactly 9 characters ("E") or 10 characters ("e") are
            ' reformatted; input that already contains separators passes through unchanged and
            ' must already have the formatted length.
            If Sistema = "E" And Len(c) = 9 Then c = Mid(c, 1, 2) & "." & Mid(c, 3, 3) & "." & Mid(c, 6, 3) & "-" & Mid(c, 9, 1)
            If Sistema = "e" And Len(c) = 10 Then c = Mid(c, 1, 2) & "." & Mid(c, 3, 3) & "." & Mid(c, 6, 4) & "-" & Mid(c, 10, 1)
            i = -1
            ' AchaRe is called only when the text has the formatted length of 12 or 13 characters;
            ' any other length leaves i at -1 and falls into the not-found branch.
            If Len(c) = 12 Or Len(c) = 13 Then i = AchaRe(c)
            ' On failure RE is set back to the saved j and the same view is redrawn, so the grid
            ' stays where it was before the search.
            If i < 0 Or Len(c) < 12 Or Len(c) > 13 Then
                d = "Código " & c & " não encontrado ou fora do padrão EMOP"
                If Sistema = "E" Then d = d & "- 12a Edição"
                If Sistema = "e" Then d = d & "- 13a Edição"
                MsgBox(d, MsgBoxStyle.Exclamation)
                RE = j
                If Sistema = "E" Then EncheQuadroEmop(RE)
                If Sistema = "e" Then EncheQuadroEmop13(RE)
                Exit Sub
            End If
            RE = i
            If Sistema = "E" Then EncheQuadroEmop(RE)
            If Sistema = "e" Then EncheQuadroEmop13(RE)
            Exit Sub
        End If
        If Sistema = "F" Then
            ' SCO codes are 10 characters with no separators, such as AP05050100; the input is
            ' upper-cased before it is checked.
            d = "Digite o código SCO procurado." & Ch & "Não use sinais de separação de digitos ( ponto, espaço,etc )" & Ch
            d = d & "( Como em AP05050100 ) "
            c = UCase(InputBox(d, "busca por código"))
            If c = "" Then Exit Sub
            a = ""
            ' Only spaces are removed here; dots or other separators stay in the text and make the
            ' length check fail.
            For k = 1 To Len(c)
                If Mid(c, k, 1) <> " " Then
                    a = a & Mid(c, k, 1)
                End If
            Next
            c = a
            i = -1
            ' AchaRF is consulted only for 10-character codes; for any other length i stays -1.
            If Len(c) = 10 Then i = AchaRF(c)
            If i < 0 Or Len(c) <> 10 Then
                d = "Codigo " & c & " não encontrado ou fora do padrão SCO"
                MsgBox(d, MsgBoxStyle.Exclamation)
                ' RF takes the magnitude of the negative result, so a wrong-length code (i = -1)
                ' puts RF at 1, while a code AchaRF did not find puts RF at the negated value it
                ' returned.
                RF = -1 * i
                EncheGridServ()
                Exit Sub
            End If
            RF = i
            EncheGridServ()
        End If
        If Sistema = "S" Then
            d = "Digite o código Sinapi procurado."
            c = UCase(InputBox(d, "busca por código"))
            If c = "" Then Exit Sub
            ' The SINAPI branch does no length check or reformatting; the upper-cased text goes to
            ' AchaRS as typed.
            i = AchaRS(c)
            If i < 0 Then
                d = "Codigo " & c & " não encontrado"
                MsgBox(d, MsgBoxStyle.Exclamation)
                ' As in the SCO branch, the negated lookup result becomes the cursor, so the grid
                ' is still redrawn at a position even when the code is not found.
                RS = -1 * i
                EncheGridServ()
                Exit Sub
            End If
            RS = i
            EncheGridServ()
        End If
    End Sub

    Private Sub Button34_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim a, c, d As String
        Dim k As Integer
        ' The code is taken from whichever grid cell is current, so the user must have clicked the
        ' code column; the Eh* validators below reject any other cell for E, F and S.
        c = DataGridView1.CurrentCell.Value

        d = "Para selecionar um item clique na coluna 'código'"
        If Sistema = "E" And EhCodEmop(c) = False Then MsgBox(d, MsgBoxStyle.Exclamation, "seleciona") : Exit Sub
        If Sistema = "F" And EhCodSCO(c) = False Then MsgBox(d, MsgBoxStyle.Exclamation, "seleciona") : Exit Sub
        If Sistema = "S" And EhCodSINAPI(c) = False Then MsgBox(d, MsgBoxStyle.Exclamation, "seleciona") : Exit Sub
        ListBox1.Visible = False
        ' The duplicate check compares the first 15 characters of each slot, trimmed, with
        ' TextBox1.Text rather than with the cell value c; answering No abandons the selection.
        For k = 1 To UBound(MatrizSel)
            If Trim(Mid(MatrizSel(k), 1, 15)) = TextBox1.Text Then
                If MsgBox("Este item já está selecionado. Repete ?", vbYesNo) = MsgBoxResult.No Then Exit Sub
            End If
        Next

        ' Finds the first blank slot from index 1. If none is blank, the For loop leaves k one
        ' past UBound, and the ReDim Preserve below grows the array by one slot.
        For k = 1 To UBound(MatrizSel)
            If Trim(MatrizSel(k)) = "" Then GoTo 319
        Next
319:
        RSel = k
        If RSel > UBound(MatrizSel) Then ReDim Preserve MatrizSel(RSel)
        ' Each slot is a fixed 20-character record: characters 1 to 15 hold the code and
        ' characters 16 to 20 hold the value derived from TextBox2.
        MatrizSel(RSel) = Space(20)
        Mid(MatrizSel(RSel), 1, 15) = c

        a = Trim(TextBox2.Text)
        ' Takes the last five characters of TextBox2 and keeps characters 1-2 and 4-5, dropping
        ' the middle separator, so text ending in 12/34 yields 1234. TextBox2 must hold at least
        ' five characters, or Mid gets a start below 1 and raises an error.
        a = Mid(a, Len(a) - 4, 5)
        a = Mid(a, 1, 2) + Mid(a, 4, 2)
        Mid(MatrizSel(RSel), 16, 5) = a

        Button7.Visible = True
        Button8.Visible = True
        Label1.Visible = True
        ' The label shows RSel, the slot index just written, as the count of selected items.
        Label1.Text = Trim(Str(RSel)) & " itens selecionados"
        Label2.Visible = True
        Label2.Text = Trim(Str(RSel)) & " itens selecionados"
    End Sub

    Private Sub Button29_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button27_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim k As Integer
        ' Only slot 1 is tested to decide whether anything is selected.
        If MatrizSel(1) = "" Then MsgBox("Nada selecionado") : Exit Sub
        If MsgBox("Apaga toda a seleção. Confirma ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' The slots are blanked but the array is not shrunk, so later selections reuse slots
        ' starting at index 1.
        For k = 1 To UBound(MatrizSel)
            MatrizSel(k) = ""
        Next
        Button7.Visible = False
        Button8.Visible = False
        Label1.Visible = False
        Label2.Visible = False
        RSel = 0
    End Sub

    Private Sub Button32_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button26_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TabPage1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' The list is always cleared first; for Sistema "S" no branch adds entries, so the box
        ' stays empty and is never made visible.
        ListBox4.Items.Clear()

        ' Each SCO entry starts with the two-letter chapter prefix that
        ' ListBox4_SelectedIndexChanged reads back.
        If Sistema = "F" Then
            ListBox1.Visible = False
            ListBox4.Visible = True
            ListBox4.Items.Add("AD administração local")
            ListBox4.Items.Add("AL alvenarias e paredes divisórias")
            ListBox4.Items.Add("AP aparelhos hidraulicos, sanitarios, eletricos mecanicos e esportivos")
            ListBox4.Items.Add("BP pavimentação")
            ListBox4.Items.Add("CE consultoria especializada")
            ListBox4.Items.Add("CI coberturas, isolamentos,impermeabilizações")
            ListBox4.Items.Add("CO canteiro de obras")
            ListBox4.Items.Add("DR galerias, drenos e conexos")
            ListBox4.Items.Add("EQ equipamentos")
            ListBox4.Items.Add("ES esquadrias")
            ListBox4.Items.Add("ET estruturas")
            ListBox4.Items.Add("FD fundações")
            ListBox4.Items.Add("IP iluminação pública")
            ListBox4.Items.Add("IT instalações eletricas, hidráulicas,sanitárias e mecânicas")
            ListBox4.Items.Add("MP manutenção preventiva e corretiva")
            ListBox4.Items.Add("MT movimento de terra")
            ListBox4.Items.Add("PJ parques e jardins")
            ListBox4.Items.Add("PT pinturas")
            ListBox4.Items.Add("RV revestimentos")
            ListBox4.Items.Add("SC servições complementares")
            ListBox4.Items.Add("ST serviços de engenharia de tráfego")
            ListBox4.Items.Add("TC transportes, carga e descarga")
        End If
        ' Each 13th-edition EMOP entry starts with a two-digit chapter number, which the selection
        ' handler turns into a code of the form NN.000.0000-0.
        If Sistema = "e" Then
            ListBox1.Visible = False
            ListBox4.Visible = True
            ListBox4.Items.Add("01 SERVIÇOS DE ESCRITÓRIO, LABORATÓRIO E CAMPO")
            ListBox4.Items.Add("02 CANTEIRO DE OBRA")
            ListBox4.Items.Add("03 MOVIMENTO DE TERRA")
            ListBox4.Items.Add("04 TRANSPORTES")
            ListBox4.Items.Add("05 SERVIÇOS COMPLEMENTARES")
            ListBox4.Items.Add("06 GALERIAS, DRENOS E CONEXOS")
            ListBox4.Items.Add("07 ARGAMASSAS, INJEÇÕES E CONSOLIDAÇÕES")
            ListBox4.Items.Add("08 BASES E PAVIMENTOS")
            ListBox4.Items.Add("09 SERVIÇOS DE PARQUES E JARDINS")
            ListBox4.Items.Add("10 FUNDAÇÕES")
            ListBox4.Items.Add("11 ESTRUTURAS")
            ListBox4.Items.Add("12 ALVENARIAS E DIVISÓRIAS")
            ListBox4.Items.Add("13 REVESTIMENTO DE PAREDES, TETOS E PISOS")
            ListBox4.Items.Add("14 ESQUADRIAS DE PVC, FERRO, ALUMÍNIO OU MADEIRA, VIDRAÇAS E FERRAGENS")
            ListBox4.Items.Add("15 INSTALAÇÕES ELÉTRICAS, HIDRÁULICAS, SANITÁRIAS E MECÂNICAS")
            ListBox4.Items.Add("16 COBERTURAS, ISOLAMENTOS E IMPERMEABILIZAÇÕES")
            ListBox4.Items.Add("17 PINTURAS")
            ListBox4.Items.Add("18 APARELHOS HIDRÁULICOS, SANITÁRIOS, ELÉTRICOS, MECÂNICOS E ESPORTIVOS")
            ListBox4.Items.Add("19 ALUGUEL DE EQUIPAMENTOS")
            ListBox4.Items.Add("20 CUSTOS RODOVIÁRIOS")
            ListBox4.Items.Add("21 ILUMINAÇÃO PÚBLICA")
            ListBox4.Items.Add("22 REFLORESTAMENTO E EXPLORAÇÃO FLORESTAL")
            ListBox4.Items.Add("100 Consciência Ambiental – Construções Sustentáveis")
        End If
        ' Each 12th-edition EMOP entry starts with a two-digit chapter number, which the selection
        ' handler turns into a code of the form NN.000.000-0.
        If Sistema = "E" Then
            ListBox1.Visible = False
            ListBox4.Visible = True
            ListBox4.Items.Add("01 serv. escritório, laboratório e campo")
            ListBox4.Items.Add("02 canteiro de obra")
            ListBox4.Items.Add("03 movimento de terra")
            ListBox4.Items.Add("04 transportes")
            ListBox4.Items.Add("05 serviços complementares")
            ListBox4.Items.Add("06 galerias, drenos e conexos")
            ListBox4.Items.Add("07 argamassas, injeções e consolidações")
            ListBox4.Items.Add("08 bases e pavimentos")
            ListBox4.Items.Add("09 parques e jardins")
            ListBox4.Items.Add("10 fundações")
            ListBox4.Items.Add("11 estruturas")
            ListBox4.Items.Add("12 alvenarias e divisórias")
            ListBox4.Items.Add("13 revestimentos de pisos, paredes e tetos")
            ListBox4.Items.Add("14 esquadrias de madeira, serralheria,ferragens e vidros")
            ListBox4.Items.Add("15 instalações eletricas, hidraulicas, sanitarias e mecanicas")
            ListBox4.Items.Add("16 cobertura, isolamentos e impermeabilização")
            ListBox4.Items.Add("17 pinturas")
            ListBox4.Items.Add("18 aparelhos hidraulicos, eletricos, sanitarioes e mecanicos")
            ListBox4.Items.Add("19 equipamentos")
            ListBox4.Items.Add("20 preços rodoviários")
            ListBox4.Items.Add("21 iluminação pública")
            ListBox4.Items.Add("22 reflorestamento e exploração florestal")
        End If
    End Sub

    Private Sub ListBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox4.SelectedIndexChanged
        Dim a As String, i As Integer
        If Sistema = "F" Then
            ' Builds the lowest possible code in the chapter, so AP becomes AP00000000. The lookup
            ' result is negated and one is added to get the starting row; a result of -n opens the
            ' view at row n+1.
            a = Mid(ListBox4.Text, 1, 2)
            a = a & "00000000"
            i = AchaRF(a)
            i = -1 * i
            EncheQuadroSCO(i + 1)
        End If
        If Sistema = "E" Then
            a = Mid(ListBox4.Text, 1, 2)
            ' For chapter 03 this gives 03.000.000-0, the 12-character EMOP layout that AchaRe
            ' expects.
            a = a & ".000.000-0"
            i = AchaRe(a)
            i = -1 * i
            EncheQuadroEmop(i + 1)
        End If
        If Sistema = "e" Then
            a = Mid(ListBox4.Text, 1, 2)
            ' For chapter 03 this gives 03.000.0000-0, the 13-character layout of the 13th
            ' edition.
            a = a & ".000.0000-0"
            i = AchaRe(a)
            i = -1 * i
            EncheQuadroEmop13(i + 1)
        End If
        ' The chapter list is hidden again once a chapter is picked, and EncheGridServ runs for
        ' every system, including "S", where nothing else happens.
        ListBox4.Visible = False
        EncheGridServ()
    End Sub

    Private Sub Button16_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FRMwords.Show()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim a, comando As String
        a = DateString()
        ' DateString returns month-day-year (MM-dd-yyyy); taking characters 4-5, then 1-2, then
        ' 7-10 reorders it to ddMMyyyy, which names the text file opened in Diretorio.
        a = Mid(a, 4, 2) + Mid(a, 1, 2) & Mid(a, 7, 4)
        a = a & ".txt"
        ' Notepad is launched from a fixed Windows path, and the file path is appended without
        ' quotes.
        comando = "C:\windows\NOTEPAD.EXE " & Diretorio & a
        Shell(comando, AppWinStyle.NormalFocus)
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tries the Windows folder first and then System32; if calc.exe is in neither, the handler
        ' does nothing.
        If Dir("C:\WINDOWS\CALC.EXE") = "" Then
            If Dir("C:\windows\system32\calc.exe") = "" Then
                Exit Sub
            Else : Shell("C:\windows\system32\calc.exe", AppWinStyle.NormalFocus)
            End If
        Else : Shell("C:\WINDOWS\CALC.EXE", AppWinStyle.NormalFocus)
        End If
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim conteudo As String
        ' Builds and shows a fixed information message about the program's purpose and support
        ' contact; Ch separates its lines.
        conteudo = "Obrelix é um programa destinado a promover consultas e elaborar orçamentos utilizando"
        conteudo = conteudo & " os sistemas SCO-RIO (Prefeitura da Cidade do Rio de Janeiro), EMOP ( Estado do Rio de Janeiro) e SINAPI-RJ"
        conteudo = conteudo & " (Caixa Economica Federal)" & Ch
        conteudo = conteudo & "Suporte técnico e informações : Empresa Exemplo S.A. " & Ch
        conteudo = conteudo & "Rua das Flores 100 casa 1  CEP 00000-000 - Rio de Janeiro-RJ" & Ch
        conteudo = conteudo & " suporte@exemplo.example   www.exemplo.example  tel : (21) 5555 0100" & Ch & Ch
        conteudo = conteudo & "versão 4 - 22/07/2011"

        MsgBox(conteudo, MsgBoxStyle.Information, "")
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim conteudo3 As String
        ' The mode line names only E, F and S; for Sistema "e" no system name is appended. Ch2 and
        ' Ch separate the paragraphs of the help text.
        conteudo3 = "V. está no modo LISTA DE SERVIÇOS "
        If Sistema = "F" Then conteudo3 = conteudo3 & " SCO-RIO"
        If Sistema = "E" Then conteudo3 = conteudo3 & " EMOP"
        If Sistema = "S" Then conteudo3 = conteudo3 & " SINAPI"
        conteudo3 = conteudo3 & Ch2 & Ch
        conteudo3 = conteudo3 & "* Use a barra de rolamento na caixa 'NAVEGAÇÃO' para percorrer o catálogo." & Ch2
        conteudo3 = conteudo3 & "* Alterne entre os sistemas SCO-RIO, EMOP e SINAPI-RJ clicando no botão apropriado (caixa 'sistema' )" & Ch2
        conteudo3 = conteudo3 & "* O comando 'mês base' abre uma caixa de diálogo onde aparecem as base de preços mensais disponiveis em seu sistema. " & Ch2
        conteudo3 = conteudo3 & "* Utilize os comandos de BUSCA para localizar seu item ." & Ch2
        conteudo3 = conteudo3 & "* Clique no código e utilize o comando de SELEÇÃO para selecionar itens de seu interesse." & Ch2
        conteudo3 = conteudo3 & "* O conjunto de itens selecionados pode ser transferido para seu orçamento, ou listados em uma planilha Excel, "
        conteudo3 = conteudo3 & " proporcionanado meio para elaborar orçamento rápido sem a digitação do itens de serviços." & Ch2
        conteudo3 = conteudo3 & "SUPORTE TÉCNICO :  tel/fax : (21)-5555 0100 " & Ch
        conteudo3 = conteudo3 & "down-loads e atualizações: www.exemplo.example     e-mail  : suporte@exemplo.example"
        MsgBox(conteudo3, MsgBoxStyle.Information, "")
    End Sub

    Private Sub Button26_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' All exit handling is left to SaiDoObrelix.
        SaiDoObrelix()
    End Sub

End Class
