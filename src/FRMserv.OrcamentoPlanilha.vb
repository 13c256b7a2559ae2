Partial Public Class FRMserv

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Sorts the item lines by their code column. Each code is turned into its sort form, the array
    ''' is sorted, and the codes are then turned back. The header line is set aside during the sort.
    ''' </summary>
    Private Sub Button68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button68.Click
        recompoeMatrizPlan()
        Dim I As Long
        Dim TempCod As String
        Dim Cabecalho As String = MatrizPlan(1)
        ' The header is blanked so its text does not decide where it lands. After the sort, index
        ' 1 is overwritten with the saved header, so this relies on the blank line ending up at
        ' index 1.
        MatrizPlan(1) = Space(990)
        For I = 2 To UBound(MatrizPlan)
            TempCod = Mid(MatrizPlan(I), 2, 15)
            ' A Mid assignment replaces only as many characters as the new text has. Blanking the
            ' field first keeps a shorter code from leaving a tail of the old one.
            Mid(MatrizPlan(I), 2, 15) = Space(15)
            Mid(MatrizPlan(I), 2, 15) = ConverteNumerodaPlan(TempCod)
        Next I
        ' This sorts from index 0 and compares whole 990-character lines. Column 1 holds the title
        ' marker, so the code decides the order only among lines with the same first character.
        Array.Sort(MatrizPlan)

        MatrizPlan(1) = Cabecalho
        ' comeca a ordenar de volta de acordo com a nova coluna
        For I = 2 To UBound(MatrizPlan)
            TempCod = Mid(MatrizPlan(I), 2, 15)
            Mid(MatrizPlan(I), 2, 15) = Space(15)
            Mid(MatrizPlan(I), 2, 15) = RetornaNumeroDaPlan(TempCod)
        Next I

        EncheGridPlan()
    End Sub
    ''' <summary>
    ''' Rebuilds MatrizPlan from the grid. Index 1 is the header and items start at index 2. Item
    ''' fields are: item number 2-16, code 17-31, description 32-931, unit 932-941, unit price
    ''' 942-956, quantity 957-971.
    ''' </summary>
    Private Sub recompoeMatrizPlan()

        ' recebe os dados do gridplan em caso de alteracoes diretas, ou de copiar/colar
        Dim NumItem, CodItem, Descricao, Unid, PrecoUnit, Quant, Linha As String
        Dim v, n, I As Integer
        For I = 1 To UBound(MatrizPlan)
            MatrizPlan(I) = Space(990)
        Next I
        n = 0
        v = 1
        Do

            NumItem = Trim(DataGridView4.Rows(n).Cells(0).Value)
            CodItem = Trim(DataGridView4.Rows(n).Cells(1).Value)
            Descricao = Trim(DataGridView4.Rows(n).Cells(2).Value)
            Unid = Trim(DataGridView4.Rows(n).Cells(3).Value)
            PrecoUnit = TrocaVirgula(Trim(DataGridView4.Rows(n).Cells(4).Value))
            Quant = TrocaVirgula(Trim(DataGridView4.Rows(n).Cells(5).Value))
            ' A fully blank row stops reading only from the third grid row on. Blank rows 0 and 1
            ' are skipped. PrecoUnit is not part of the blank test. The last grid row ends it too.
            If NumItem & CodItem & Descricao & Unid & Quant = "" And n > 1 Then Exit Do
            If Not NumItem & CodItem & Descricao & Unid & Quant = "" Then
                v = v + 1
                If v > UBound(MatrizPlan) Then ReDim Preserve MatrizPlan(v)
                Linha = Space(990)
                ' A Mid assignment never lengthens the string, so longer cell text is cut at the
                ' field width. For example, a 20-character code keeps its first 15.
                Mid(Linha, 2, 15) = NumItem
                Mid(Linha, 17, 15) = CodItem
                Mid(Linha, 32, 900) = Descricao
                Mid(Linha, 932, 10) = Unid
                Mid(Linha, 942, 15) = PrecoUnit
                Mid(Linha, 957, 15) = Quant
                MatrizPlan(v) = Linha
            End If
            n = n + 1

        Loop While n < DataGridView4.RowCount
        MatrizPlan(1) = Space(990)
        Mid(MatrizPlan(1), 1, 280) = TextBox21.Text
        Mid(MatrizPlan(1), 281, 280) = TextBox22.Text
        Mid(MatrizPlan(1), 561, 280) = TextBox23.Text
        Mid(MatrizPlan(1), 841, 70) = TextBox24.Text
        Mid(MatrizPlan(1), 911, 70) = TextBox25.Text
        ' Takes the month from "mm/aa" text, e.g. "03/12" becomes "0312".
        Mid(MatrizPlan(1), 987, 4) = Mid(TextBox17.Text, 1, 2) & Mid(TextBox17.Text, 4, 2)
        Mid(MatrizPlan(1), 981, 6) = Label4.Text

        ' Cuts off lines left from the old contents. With no items, the header at index 1 and a
        ' blank line at index 2 remain.
        ReDim Preserve MatrizPlan(Math.Max(v, 2))
    End Sub

    ''' <summary>
    ''' For example, " 12,5 " becomes "12.5". A blank cell gives "".
    ''' </summary>
    Public Function TrocaVirgula(ByVal a) As String
        Dim I As Integer
        a = Trim(a)
        For I = 1 To Len(a)
            If Mid(a, I, 1) = "," Then Mid(a, I, 1) = "." ' virgula vira ponto; obrigatorio p/ funcao Val
        Next I
        Return a
    End Function

    ''' <summary>
    ''' Replaces the unit price of catalogued items with prices from the chosen month. Other items
    ''' are left unchanged.
    ''' </summary>
    Private Sub Button67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button67.Click
        recompoeMatrizPlan()
        Dim NovoMes, Tmp As String
        Dim MesS, MesE, MesF As String
        Dim I1, n As Integer
        Dim TemEmop, TemSco, TemSinapi As Boolean
        Dim SistFace As String
        Dim Preco As String
        ' guarda os dados para nao perder nada
        SistFace = Sistema
        MesE = MesbaseE
        MesF = MesbaseF
        MesS = MesbaseS
        For I1 = 2 To UBound(MatrizPlan)
            Tmp = Trim(Mid(MatrizPlan(I1), 17, 15)) ' tiro o cod
            If EhCodEmop(Tmp) Then TemEmop = True
            If EhCodSCO(Tmp) = True Then TemSco = True
            If EhCodSINAPI(Tmp) = True Then TemSinapi = True
        Next I1

        Tmp = "O procedimento vai modificar os preços unitarios dos itens conforme o mês base escolhido" & Ch
        Tmp = Tmp & "Seu orçamento contem itens "
        If TemEmop Then
            Tmp = Tmp & "Emop "
        End If
        If TemSco Then
            Tmp = Tmp & "SCO "
        End If
        If TemSinapi Then
            Tmp = Tmp & "Sinapi "
        End If
        Tmp = Tmp & ". Itens fora dos catalogos não serão modificados."
        Tmp = Tmp & Ch
        Tmp = Tmp & "Também não haverá modificação caso a base de preços do mês escolhido não esteja disponível"
        Tmp = Tmp & Ch2
        Tmp = Tmp & "Obrelix recomenda gravar seu orçamento antes desta modificação. Ela é IRREVERSÍVEL"

        If MsgBox(Tmp, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        NovoMes = InputBox("Escolha o mês para a nova base de preços ( padrão mmaa )", "muda mês", "mmaa")
        If NovoMes = "" Then Exit Sub
        ' Only the length is checked; the text is not checked as a month.
        If Not Len(NovoMes) = 4 Then MsgBox("mes base digitado fora do padrão") : Exit Sub
        TextBox17.Text = NovoMes
        ' Stores the new month in the header's last four columns.
        Mid(MatrizPlan(1), 987, 4) = NovoMes
        ProgressBar1.Visible = True
        ProgressBar1.Value = 30
        ' The passes run Emop, then SCO, then Sinapi. A code that matches more than one test is
        ' repriced by each pass, and the last one wins.
        For I1 = 2 To UBound(MatrizPlan)
            If EhCodEmop(Trim(Mid(MatrizPlan(I1), 17, 15))) Then
                ' Emop
                MesbaseE = NovoMes
                Tmp = Trim(Mid(MatrizPlan(I1), 17, 15))
                ' A 13a code is looked up in the 13a service file of the month typed, opened here;
                ' when that month's file is not in the folder, the code is not found.
                If Len(Tmp) = 12 Then
                    Preco = AchaPrixServ(Tmp)
                ElseIf Dir(Diretorio & "\emop13" & NovoMes & ".dcx") <> "" Then
                    AbreArquivosEmop13a()
                    Preco = AchaPrixServ(Tmp)
                Else : Preco = "n/enc"
                End If
                ' A code that is not found keeps its old price and gets "*" at column 972, the
                ' first column past the quantity.
                If Not Preco = "n/enc" Then
                    ' The field is blanked first so a shorter price leaves no digits of the old
                    ' one.
                    Mid(MatrizPlan(I1), 942, 15) = Space(15)
                    Mid(MatrizPlan(I1), 942, 15) = Preco
                Else : Mid(MatrizPlan(I1), 972, 1) = "*"
                End If
            End If
        Next I1
        ProgressBar1.Value = 60
        For I1 = 2 To UBound(MatrizPlan)
            If EhCodSCO(Trim(Mid(MatrizPlan(I1), 17, 15))) = True Then
                ' sco
                MesbaseF = NovoMes
                CarregaSCO()
                Preco = AchaPrixServ(ReduzCodSCO(Trim(Mid(MatrizPlan(I1), 17, 15))))
                If Not Preco = "n/enc" Then
                    Mid(MatrizPlan(I1), 942, 15) = Space(15)
                    Mid(MatrizPlan(I1), 942, 15) = Preco
                Else : Mid(MatrizPlan(I1), 972, 1) = "*"
                End If
            End If
        Next I1
        ProgressBar1.Value = 90
        For I1 = 2 To UBound(MatrizPlan)
            If EhCodSINAPI(Trim(Mid(MatrizPlan(I1), 17, 15))) = True Then
                MesbaseS = NovoMes
                CarregaSinapi()
                ' sinapi
                Preco = ""
                ' An empty Sinapi table marks every Sinapi item as not found.
                If UBound(SnpServ) = 0 Then Preco = "n/enc"

                If Not Preco = "n/enc" Then
                    n = AchaRS(Trim(Mid(MatrizPlan(I1), 17, 15)))
                    If n > 0 Then Preco = Mid(SnpServ(n), 327, 15) Else Preco = "n/enc"
                End If
                If Not Preco = "n/enc" Then
                    Mid(MatrizPlan(I1), 942, 15) = Space(15)
                    Mid(MatrizPlan(I1), 942, 15) = Preco
                Else : Mid(MatrizPlan(I1), 972, 1) = "*"
                End If

            End If
        Next I1
        ' repoem as bases para o codigo que ja estavam exibindo
        Sistema = SistFace
        MesbaseE = MesE
        MesbaseF = MesF
        MesbaseS = MesS
        ' e as tabelas SCO e SINAPI desses meses
        If TemSco Then CarregaSCO()
        If TemSinapi Then CarregaSinapi()
        ' CarregaSCO and CarregaSinapi close file 1, which EMOP 13a keeps open.
        If Sistema = "e" Then AbreArquivosEmop13a()
        ProgressBar1.Value = 95
        EncheGridPlan()
        ProgressBar1.Value = 100
        ProgressBar1.Visible = False
    End Sub

    Private Sub DataGridView4_AllowUserToDeleteRowsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView4.AllowUserToDeleteRowsChanged
    End Sub
    Private Sub DataGridView4_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView4.CellClick
    End Sub
    Private Sub DataGridView4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView4.KeyPress
    End Sub

    Private Sub Button69_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button69.Click
        ' copiando o que tem na grid para matriz
        recompoeMatrizPlan()
        EncheGridPlan()
    End Sub

    ''' <summary>
    ''' Inserts the chosen text as a new first item line at index 2 and shifts every item down by
    ''' one.
    ''' </summary>
    Private Sub ListBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox6.Click
        'coloca titulo no orçamento
        recompoeMatrizPlan()
        Dim msg As String
        Dim Tipo As String
        Dim matrizaux(UBound(MatrizPlan) + 1) As Object
        If ListBox6.Text = "ABANDONA : não inclui nada" Then ListBox6.Visible = False : ListBox6.Items.Clear() : Exit Sub
        msg = "Escolha :" & Ch
        msg = msg & "<T> TÌTULO" & Ch
        msg = msg & "<t> sub-título"
        Tipo = InputBox(msg, "inclui titulo", "T")
        If Tipo = "" Then ListBox6.Visible = False : ListBox6.Items.Clear() : Exit Sub

        matrizaux(1) = MatrizPlan(1)
        matrizaux(2) = Space(990)
        ' The title text goes in the description field.
        Mid(matrizaux(2), 32, 900) = ListBox6.Text

        For Nplan = 2 To UBound(MatrizPlan)
            matrizaux(Nplan + 1) = MatrizPlan(Nplan)
        Next
        ReDim Preserve MatrizPlan(UBound(matrizaux))

        For Nplan = 1 To UBound(matrizaux)
            MatrizPlan(Nplan) = matrizaux(Nplan)
        Next
        ' Only the first character of the answer is stored in column 1. "t" also lowercases the
        ' text for a sub-title. Any other answer's first character is stored as typed.
        Mid(MatrizPlan(2), 1, 1) = Tipo
        If Tipo = "t" Then Mid(MatrizPlan(2), 32, 900) = LCase(Mid(MatrizPlan(2), 32, 900))


        ListBox6.Items.Clear() : ListBox6.Visible = False

        EncheGridPlan()
    End Sub

    Private Sub Button58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button58.Click
        PlanNoExcel(True)

    End Sub

    Private Sub Button70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button70.Click


        MsgBox("FUNÇÃO DESATIVADA NESTA VERSÃO")


    End Sub
    ''' <summary>
    ''' Only when Recalc is set does an edited cell rebuild the whole array and refill the grid.
    ''' </summary>
    Private Sub DataGridView4_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView4.CellValueChanged

        If Recalc = True Then
            ' repoe o array com os valores da grid , para recalcular em cascata, as re-calcula does;
            ' it runs once the grid has ended the edit, as refilling the grid during it fails.
            BeginInvoke(New EventHandler(AddressOf Button69_Click), Me, EventArgs.Empty)
        End If


    End Sub

    Private Sub ToolTip2_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs)

    End Sub

    Private Sub VScrollBar2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar2.Scroll

    End Sub


    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub


    Private Sub DataGridView4_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView4.CellContentClick

    End Sub

    Private Sub DataGridView4_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView4.RowsRemoved


    End Sub

End Class
