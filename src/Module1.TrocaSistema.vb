' Handles leaving the program, switching the service form FRMserv between the price systems F, E
' or e, and S, and looking up service codes in the loaded tables. SaiDoObrelix saves the active
' system, the three base months and the current rows RF, RE and RS to a session file, then ends
' the process. TrocaSistema reads and clamps those same row globals when it redraws FRMserv.
' trocaMes lists the monthly price files of the active system. AchaRF and AchaRS find a code by
' binary search, and ReduzCodSCO and ConfiguraCodSCO move SCO codes between the plain and the
' punctuated form.
Option Strict Off
Option Explicit On

Partial Module Module1

    Public Sub SaiDoObrelix()
        ' 16 11 07 testa para ver se existe uma planilha não gravada aberta
        If Trim(MatrizPlan(2)) <> "" Or Trim(MatrizSel(1)) <> "" Then
            If MsgBox("Orçamento/seleção de itens aberto(s). " & "Sai sem gravar ?", vbYesNo) = vbNo Then
                Exit Sub
            End If
        End If

        Dim LinhaSessao As String
        Dim Posicao As String
        Dim ArqSessao As String

        ArqSessao = Diretorio & "\" & "lastsession.dcx"
        ' The session line is Sistema, then MesbaseE, MesbaseF and MesbaseS, then RE, RF and RS,
        ' each padded to five digits.
        LinhaSessao = Sistema & MesbaseE & MesbaseF & MesbaseS
        Posicao = Trim(Str(RE))
        ' Left-pads with zeros, for example RE = 42 gives "00042".
        Do While Len(Posicao) < 5
            Posicao = "0" & Posicao
        Loop
        LinhaSessao = LinhaSessao & Posicao
        Posicao = Trim(Str(RF))
        Do While Len(Posicao) < 5
            Posicao = "0" & Posicao
        Loop
        LinhaSessao = LinhaSessao & Posicao
        Posicao = Trim(Str(RS))
        Do While Len(Posicao) < 5
            Posicao = "0" & Posicao
        Loop
        LinhaSessao = LinhaSessao & Posicao

        ' The old session file is deleted first, so it holds only the line written below.
        If Dir(ArqSessao, FileAttribute.Normal) <> "" Then Kill(ArqSessao)

        ' Closes anything left open on file number 1, because FileOpen raises an error if that
        ' number is still in use; TrocaSistema also reads file 1 through LOF.
        FileClose(1)
        FileOpen(1, ArqSessao, OpenMode.Output)
        PrintLine(1, LinhaSessao)
        ' After this close, End stops the whole program at once, so no code after a call to
        ' SaiDoObrelix runs.
        FileClose(1)
        End

    End Sub

    Public Sub trocaMes()
        Dim Ind As Integer
        Dim Nome As String
        Dim arqs(30) As String
        Dim N As String
        ' descoberta acessa lista de arquivos mensais e faz a listagem de meses
        If Sistema = "F" Then Nome = Dir(Diretorio & "\riop????.dcx")
        If Sistema = "E" Or Sistema = "e" Then Nome = Dir(Diretorio & "\Emel*.dcx")
        If Sistema = "S" Then Nome = Dir(Diretorio & "\snpserv????.dcx")
        If Nome = "" Then
            MsgBox("Não existem arquivos de preços em " & Diretorio)
            Exit Sub
        End If

        ' se existir arquivo de preço, acessa
        FRMserv.ListBox1.Visible = True
        FRMserv.ListBox3.Visible = True
        FRMserv.ListBox1.Items.Clear()
        FRMserv.ListBox3.Items.Clear()

        ' neste item
        N = " ABANDONA"
        ' " ABANDONA" is always the first entry in both lists, ahead of the months.
        FRMserv.ListBox1.Items.Add(N)
        FRMserv.ListBox3.Items.Add(N)
        N = ""
        Do
            Ind = Ind + 1
            If Ind > 30 Then ReDim Preserve arqs(Ind + 30)
            ' The first pass uses the name returned by the patterned Dir above; later passes call
            ' Dir() with no arguments, which continues the same search until it returns "".
            If Ind > 1 Then
                Nome = Dir()
                If Nome = "" Then Exit Do
            End If
            ' The last eight characters are MMYY.dcx, so "riop0523.dcx" gives "05/2023"; years
            ' above 90 go to the 1900s, so "riop1295.dcx" gives "12/1995".
            If Nome <> "" Then N = Mid(Nome, Len(Nome) - 7, 2) & "/20" & Mid(Nome, Len(Nome) - 5, 2)
            If Val(Mid(Nome, Len(Nome) - 5, 2)) > 90 Then N = Mid(Nome, Len(Nome) - 7, 2) & "/19" & Mid(Nome, Len(Nome) - 5, 2)
            ' Reorders the text to year/month, so "05/2023" becomes "2023/05"; a month outside
            ' 01–12 is left as MM/YYYY.
            If Mid(N, 1, 2) = "01" Then N = Mid(N, 4, 4) & "/01"
            If Mid(N, 1, 2) = "02" Then N = Mid(N, 4, 4) & "/02"
            If Mid(N, 1, 2) = "03" Then N = Mid(N, 4, 4) & "/03"
            If Mid(N, 1, 2) = "04" Then N = Mid(N, 4, 4) & "/04"
            If Mid(N, 1, 2) = "05" Then N = Mid(N, 4, 4) & "/05"
            If Mid(N, 1, 2) = "06" Then N = Mid(N, 4, 4) & "/06"
            If Mid(N, 1, 2) = "07" Then N = Mid(N, 4, 4) & "/07"
            If Mid(N, 1, 2) = "08" Then N = Mid(N, 4, 4) & "/08"
            If Mid(N, 1, 2) = "09" Then N = Mid(N, 4, 4) & "/09"
            If Mid(N, 1, 2) = "10" Then N = Mid(N, 4, 4) & "/10"
            If Mid(N, 1, 2) = "11" Then N = Mid(N, 4, 4) & "/11"
            If Mid(N, 1, 2) = "12" Then N = Mid(N, 4, 4) & "/12"
            arqs(Ind) = N
        Loop

        ' coloca na lista para cada arquivo
        For Ind = 0 To UBound(arqs)
            Nome = arqs(Ind)
            If Nome <> "" Then
                FRMserv.ListBox1.Items.Add(Nome)
                FRMserv.ListBox3.Items.Add(Nome)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each branch sets the scroll bar maximum before it assigns a value, and first clamps the
    ''' stored row into 1..maximum, because a WinForms ScrollBar raises an exception for a Value
    ''' outside its range.
    ''' </summary>
    Public Sub TrocaSistema(ByVal KSist As String)
        FRMserv.ProgressBar1.Visible = True
        FRMserv.ProgressBar1.Value = 5
        FRMserv.VScrollBar2.Minimum = 1
        If KSist = "F" Then
            Sistema = KSist
            FRMserv.VScrollBar2.Maximum = UBound(RioSer)
            FRMserv.VScrollBar1.Maximum = UBound(RioSer)
            If RF > UBound(RioSer) Then RF = UBound(RioSer)

            EncheGridServ()
            ' RF gets its lower bound only after EncheGridServ, while RE and RS are both clamped
            ' before the grid is filled.
            If RF <= 0 Then RF = 1
            FRMserv.VScrollBar2.Value = RF
            FRMserv.VScrollBar1.Value = RF

            GridElemF = False

            FRMserv.TabPage1.Text = "SCO serviços"
            FRMserv.Button25.Visible = False
            FRMserv.Button10.Visible = True
            FRMserv.Button11.Visible = True
            ' vermelho
            FRMserv.TextBox5.BackColor = Color.OrangeRed
            FRMserv.TextBox10.BackColor = Color.OrangeRed
            FRMserv.TextBox8.BackColor = Color.OrangeRed
            FRMserv.TextBox13.BackColor = Color.OrangeRed
            FRMserv.Button31.Visible = True
            FRMserv.Button30.Visible = True
            FRMserv.Button41.Visible = True
            FRMserv.Button40.Visible = True
            EncheQuadroSCO(RF)

            FRMserv.ProgressBar1.Visible = False
        ElseIf KSist = "E" Or KSist = "e" Then
            Sistema = KSist
            If RE = 0 Then RE = 1

            FRMserv.Button25.Visible = True
            FRMserv.Button10.Visible = False
            FRMserv.Button11.Visible = True
            FRMserv.TabPage1.Text = "EMOP serviços"
            ' mudar o numero de linhas
            If Sistema = "E" Then
                FRMserv.VScrollBar2.Maximum = UBound(EmopSER)
                FRMserv.VScrollBar1.Maximum = UBound(EmopSER)
            Else
                ' Lowercase e reads its rows from a file instead of EmopSER, so the row count is
                ' the length of file 1 divided by 350 bytes per record.
                AbreArquivosEmop13a()
                FRMserv.VScrollBar2.Maximum = LOF(1) / 350
                FRMserv.VScrollBar1.Maximum = LOF(1) / 350
            End If

            If RE <= 0 Then RE = 1
            If KSist = "e" Then
                ' With Option Strict Off, the Double quotient is rounded when it is stored in the
                ' integer RE.
                If RE > LOF(1) / 350 Then RE = LOF(1) / 350
            End If
            If KSist = "E" And RE > UBound(EmopSER) Then RE = UBound(EmopSER)

            If Sistema = "E" Then EncheGridServ()

            If Sistema = "e" Then EncheGridServ()
            GridElemE = False

            FRMserv.VScrollBar2.Value = RE
            FRMserv.VScrollBar1.Value = RE

            ' cor do quadro
            FRMserv.TextBox5.BackColor = Color.RoyalBlue
            FRMserv.TextBox10.BackColor = Color.RoyalBlue
            FRMserv.TextBox8.BackColor = Color.RoyalBlue
            FRMserv.TextBox13.BackColor = Color.RoyalBlue
            FRMserv.Button31.Visible = True
            FRMserv.Button30.Visible = True
            FRMserv.Button41.Visible = True
            FRMserv.Button40.Visible = True
            If Sistema = "E" Then
                EncheQuadroEmop(RE)
            End If
            If Sistema = "e" Then
                EncheQuadroEmop13(RE)
            End If
            FRMserv.ProgressBar1.Visible = False
        ElseIf KSist = "S" Then
            Sistema = KSist
            If RS <= 0 Then RS = 1
            If RS > UBound(SnpServ) Then RS = UBound(SnpServ)
            FRMserv.VScrollBar2.Maximum = UBound(SnpServ)
            FRMserv.VScrollBar1.Maximum = UBound(SnpServ)

            EncheGridServ()

            FRMserv.VScrollBar2.Value = RS
            FRMserv.VScrollBar1.Value = RS

            FRMserv.TabPage1.Text = "SINAPI serviços"
            FRMserv.Button11.Visible = False
            FRMserv.Button10.Visible = True
            FRMserv.Button25.Visible = True

            GridElemS = False
            ' verde
            FRMserv.TextBox5.BackColor = Color.LimeGreen
            FRMserv.TextBox10.BackColor = Color.LimeGreen
            FRMserv.TextBox8.BackColor = Color.LimeGreen
            FRMserv.TextBox13.BackColor = Color.LimeGreen

            ' SINAPI hides the four buttons that both the SCO and the EMOP branches show.
            FRMserv.Button31.Visible = False
            FRMserv.Button30.Visible = False
            FRMserv.Button41.Visible = False
            FRMserv.Button40.Visible = False

            EncheQuadroSNP(RS)
            FRMserv.ProgressBar1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Trims c and drops every space and dot, so "01 02.03.0004" becomes "0102030004". An empty
    ''' input returns Nothing, because the loop never runs.
    ''' </summary>
    Function ReduzCodSCO(ByVal c)
        Dim a As String
        Dim Ind As Integer
        c = Trim(c)
        For Ind = 1 To Len(c)
            a = Mid(c, Ind, 1)
            If a <> " " And a <> "." Then ReduzCodSCO = ReduzCodSCO & a
        Next
    End Function

    Function ConfiguraCodSCO(ByVal c)
        ' Inverse of ReduzCodSCO: "0102030004" becomes "01 02.03.0004", 13 characters.
        ConfiguraCodSCO = Mid(c, 1, 2) & " " & Mid(c, 3, 2) & "." & Mid(c, 5, 2) & "." & Mid(c, 7, 4)
    End Function

    ''' <summary>
    ''' Binary search of SnpServIndx, whose entries are compared as text on characters 2–16. It
    ''' returns the number stored in characters 27–36, not the index.
    ''' </summary>
    Function AchaRS(ByVal c) As Integer
        Dim Ind As Integer
        Dim H As Integer
        Dim Inf As Integer
        Dim Sup As Integer
        c = Trim(c)
        Inf = 1
        Sup = UBound(SnpServIndx)
        ' The two ends are tested first, because the loop sets Inf and Sup to H itself and never
        ' lands on an end of the range.
        If Trim(Mid(SnpServIndx(1), 2, 15)) = c Then
            AchaRS = XVal(Mid(SnpServIndx(1), 27, 10))
            Exit Function
        End If

        If Trim(Mid(SnpServIndx(Sup), 2, 15)) = c Then
            AchaRS = XVal(Mid(SnpServIndx(Sup), 27, 10))
            Exit Function
        End If
        Do
            ' "/" gives a Double that rounds half to even: Inf = 1, Sup = 4 gives H = 2, and Inf =
            ' 2, Sup = 5 gives H = 4.
            H = (Inf + Sup) / 2
            If Trim(Mid(SnpServIndx(H), 2, 15)) = c Then
                AchaRS = XVal(Mid(SnpServIndx(H), 27, 10))
                Exit Function
            End If

            ' página com linha maior do que a desejada
            If Trim(Mid(SnpServIndx(H), 2, 15)) > c Then
                Sup = H
            End If
            ' linha a desejar entre a atual e o inicio
            If Trim(Mid(SnpServIndx(H), 2, 15)) < c Then
                Inf = H
            End If
            ' se está junto com as linhas precisa ir andando
            If (Sup - Inf) <= 2 Then
                Ind = Ind + 1
            End If
            If Ind >= 4 Then Exit Do
        Loop
        ' A failed search returns the last probed entry's value negated, which tells the caller
        ' both that nothing matched and where the search stopped.
        If Ind >= 4 Then
            AchaRS = -1 * XVal(Mid(SnpServIndx(H), 27, 10))
        Else
            AchaRS = XVal(Mid(SnpServIndx(H), 27, 10))
        End If
    End Function

    ''' <summary>
    ''' Same search as AchaRS, over RioSer on characters 2–11, but it returns the row index itself:
    ''' 0 for a code that is too short, and a negative index when nothing matches.
    ''' </summary>
    Function AchaRF(ByVal c) As Integer
        Dim Ind As Integer
        Dim H As Integer
        Dim Inf As Integer
        Dim Sup As Integer
        ' Mesmo que o código de projeto venha com 13 digitos, faz a redução a 10
        If Len(c) > 10 Then c = ReduzCodSCO(c)
        ' código inválido
        If Len(c) < 10 Then
            AchaRF = 0
            Exit Function
        End If
        Inf = 1
        Sup = UBound(RioSer)

        If Mid(RioSer(1), 2, 10) = c Then
            AchaRF = 1
            Exit Function
        End If

        If Mid(RioSer(Sup), 2, 10) = c Then
            AchaRF = Sup
            Exit Function
        End If
        Do
            H = (Inf + Sup) / 2
            If Mid(RioSer(H), 2, 10) = c Then
                AchaRF = H
                Exit Function
            End If

            ' página com linha maior do que a desejada
            If Mid(RioSer(H), 2, 10) > c Then
                Sup = H
            End If
            ' linha a desejar entre a atual e o inicio
            If Mid(RioSer(H), 2, 10) < c Then
                Inf = H
            End If
            ' se está junto com as linhas precisa ir andando
            If (Sup - Inf) <= 2 Then
                Ind = Ind + 1
            End If
            If Ind >= 4 Then Exit Do

        Loop
        If Ind >= 4 Then
            AchaRF = -1 * H
        Else
            AchaRF = H
        End If
    End Function

End Module
