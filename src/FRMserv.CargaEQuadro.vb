' Restores the last session from a fixed-width text file and loads the three price catalogues,
' then shows and browses one record at a time of the system selected by the letter in Sistema
' ("E", "e", "F" or "S"). The scroll bar, the category step buttons and the month-base list all
' change the shared values RE, RF or RS and the strings MesbaseE, MesbaseF and MesbaseS, then call
' the matching EncheQuadro routine to redraw. For "e", records are read from file number 1 as
' 350-character records with FileGet, instead of from the EmopSER array used by "E". Picked items
' go into MatrizSel as 20-character entries, and the clear button blanks them all.
Partial Public Class FRMserv

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Runs in this order: restore the session or set defaults, check the month-base files exist,
    ''' load every catalogue, switch to the saved system, check the SCO year, set the scroll bar
    ''' range and position, and draw the first record.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ArquivoSNP As String
        Dim LinhaSessao As String
        Dim j As Single
        Dim tmp As String

        NomeCliente = "Obrelix Consultoria Ltda"

        Me.Text = "Obrelix vs 4 : " & NomeCliente

        'determina caracter do ponto decimal
        tmp = "12.34"
        j = CSng(tmp)
        ' Str turns tmp back through a number, so under a culture whose decimal mark is the comma
        ' "12.34" reads as 1234 and trims to four characters, which sets ConfigVirgula; with a dot
        ' culture it stays "12.34", five characters, and ConfigVirgula is left as it was.
        tmp = Trim(Str(tmp))
        If Len(tmp) = 4 Then ConfigVirgula = True

        Demo = True

        Ch = vbCr ' último caracter dos catálogos
        Ch2 = Ch & Ch

        ' Month-base files are looked up in Diretorio, which is the current directory unless it
        ' matches the one fixed folder tested below.
        Diretorio = CurDir()
        If Diretorio = "E:\Tormeno\Tormeno\Tormeno\bin\Debug" Then
            Diretorio = "C:\arquivos de programas\Tormeno"
        End If

        Demo = True

        Demo = False

        ' Defaults used when no session file exists: system "E" and the value 1 for RE, RF and RS.
        Sistema = "E" ' inicio com Emop campo
        RE = 1
        RF = 1
        RS = 1
        ' The session line is fixed-width: column 1 is the system letter, columns 2-5, 6-9 and
        ' 10-13 are the MMYY month bases for E, F and S ("0000" keeps the current value), and
        ' columns 14-18, 19-23 and 24-28 are passed to XVal for RE, RF and RS.
        If Dir(Diretorio & "\lastsession.dcx") <> "" Then
            ' File number 1 is closed first so that FileOpen can reuse it.
            FileClose(1)
            FileOpen(1, Diretorio & "\lastsession.dcx", OpenMode.Input)
            LinhaSessao = LineInput(1)
            Sistema = Mid(LinhaSessao, 1, 1)
            If Mid(LinhaSessao, 2, 4) <> "0000" Then MesbaseE = Mid(LinhaSessao, 2, 4)
            If Mid(LinhaSessao, 6, 4) <> "0000" Then MesbaseF = Mid(LinhaSessao, 6, 4)
            If Mid(LinhaSessao, 10, 4) <> "0000" Then MesbaseS = Mid(LinhaSessao, 10, 4)
            RE = XVal(Mid(LinhaSessao, 14, 5))
            RF = XVal(Mid(LinhaSessao, 19, 5))
            RS = XVal(Mid(LinhaSessao, 24, 5))

        Else

            ' Month bases are MMYY strings, so "0611" is month 06 of year 11.
            MesbaseE = "1110"
            MesbaseF = "1110"
            MesbaseS = "0611"
            Sistema = "E"

            CorrigeMesBaseErrado()


        End If

        ' confere datas primeiro que os arquivos certamente não existem 
        ' poder aber um sem ler o outro 
        Dim ArquivoSCO As String
        ' The Emop name holds a wildcard for Dir, while the SCO and SINAPI names are exact; if any
        ' of the three is missing, CorrigeMesBaseErrado is called.
        tmp = Diretorio & "\emop*" & MesbaseE & ".dcx"
        ArquivoSCO = Diretorio & "\rioser" & MesbaseF & ".dcx"
        ArquivoSNP = Diretorio & "\snpserv" & MesbaseS & ".dcx"
        If Dir(tmp, FileAttribute.Normal) = "" Or Dir(ArquivoSCO, FileAttribute.Normal) = "" Or Dir(ArquivoSNP, FileAttribute.Normal) = "" Then CorrigeMesBaseErrado()

        ' A zero read from the session file would fall below the scroll bar Minimum of 1 set
        ' further down, so each zero becomes 1.
        If RE = 0 Then RE = 1
        If RF = 0 Then RF = 1
        If RS = 0 Then RS = 1

        FileClose(1)


        If RE = 0 Then
            RE = 1
            If RF = 0 Then
                RF = 1
                If RS = 0 Then RS = 1
            End If

        End If 'nada selecionado mas nao deixa o cursor em Rioser

        'garante um sistema logico ao carregar o programa
        ' vê se tem arquivos de MesBase emop e rioser

        If Sistema = "e" Then
            AbreArquivosEmop13a()
        End If

        ' All three catalogues are loaded whatever Sistema is.
        CarregaCatalogosEmop()
        CarregaSCO()
        CarregaSinapi()

        TrocaSistema(Sistema)

        ' The SCO year is characters 3-4 of MesbaseF, so "0605" gives 5 and asks the user; Cancel
        ' ends the program and OK sets MesbaseF to "0000".
        If XVal(Mid(MesbaseF, 3, 2)) < 6 Then
            If MsgBox("Obrelix versão 4  não trabalha com preços SCO anteriores a 2006. Prossegue ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                End
            End If

            MesbaseF = "0000"
        End If


        TabControl1.SelectTab(0)

        ' For "e" the maximum is the number of 350-character records, so a 35000-byte file gives
        ' 100; "E" and "F" use the upper bound of their arrays.
        If Sistema = "e" Then VScrollBar2.Maximum = LOF(1) / 350
        If Sistema = "E" Then VScrollBar2.Maximum = UBound(EmopSER)
        If Sistema = "F" Then VScrollBar2.Maximum = UBound(RioSer)
        VScrollBar2.Minimum = 1


        If Sistema = "F" Then VScrollBar2.Value = RF
        If Sistema = "E" Then VScrollBar2.Value = RE
        VScrollBar2.Focus()

        If Sistema = "F" Then EncheQuadroSCO(RF)
        If Sistema = "E" Then EncheQuadroEmop(RE)
        If Sistema = "e" Then EncheQuadroEmop13(RE)

    End Sub



    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaiDoObrelix()
    End Sub


    ''' <summary>
    ''' Fires on user scrolling and also when other methods assign VScrollBar2.Value, so those
    ''' methods get the redraw from here. Only the value for the current system is updated.
    ''' </summary>
    Private Sub VScrollBar2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar2.ValueChanged
        ListBox1.Visible = False
        If Sistema = "E" Or Sistema = "e" Then
            RE = VScrollBar2.Value
            If Sistema = "E" Then EncheQuadroEmop(RE)
            If Sistema = "e" Then EncheQuadroEmop13(RE)
        End If
        If Sistema = "F" Then
            RF = VScrollBar2.Value
            EncheQuadroSCO(RF)
        End If
        If Sistema = "S" Then
            RS = VScrollBar2.Value
            EncheQuadroSNP(RS)
        End If

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        CatalogoNoExcel()
    End Sub
    ''' <summary>
    ''' Steps back to the previous category. The category is the number in the first two characters
    ''' of TextBox1, so "05…" gives lit 4 and the loop walks backward until a record's characters
    ''' 2-3 are 4 or less. That lands on the last record of category 04, or of a lower one if 04 has
    ''' no records. Category 01 gives lit 0 and nothing moves.
    ''' </summary>
    Public Sub CategoriaMenos()
        ListBox1.Visible = False
        If Sistema = "E" Or Sistema = "e" Then
            Dim strt As String
            Dim lit As Long

            Cursor = Cursors.WaitCursor
            strt = TextBox1.Text
            lit = Val(Mid(strt, 1, 2))
            lit = lit - 1
            If lit = 0 Then
                Cursor = Cursors.Default
                Exit Sub
            End If

            Do
                RE = RE - 1
                ' Reaching the start keeps RE at 1, redraws the first record and stops.
                If RE <= 0 Then
                    RE = 1
                    Cursor = Cursors.Default
                    If Sistema = "E" Then
                        EncheQuadroEmop(RE)
                    Else
                        EncheQuadroEmop13(RE)
                    End If
                    VScrollBar2.Value = RE
                    VScrollBar1.Value = RE
                    Cursor = Cursors.Default
                    Exit Sub
                End If

                If Sistema = "E" Then strt = EmopSER(RE)
                If Sistema = "e" Then
                    ' The buffer must be 350 characters so that FileGet reads one whole
                    ' fixed-length record number RE from file 1.
                    strt = Space(350)
                    FileGet(1, strt, RE, True)
                End If
                strt = Mid(strt, 2, 2)

                If Val(strt) <= lit Then
                    Exit Do
                End If
            Loop
            ' There is no explicit EncheQuadro call here; assigning VScrollBar2.Value raises
            ' VScrollBar2_ValueChanged, which redraws record RE.
            VScrollBar2.Value = RE
            VScrollBar1.Value = RE
            Cursor = Cursors.Default
            Exit Sub
        End If

        ' For SCO the two-character categories are compared as strings, which orders zero-padded
        ' digits like numbers: "04" < "05" stops the backward walk at the last record of a lower
        ' category.
        If Sistema = "F" Then
            Dim ultimacat As String
            ultimacat = Mid(TextBox1.Text, 1, 2)
            Do
                RF = RF - 1
                If RF = 0 Then
                    RF = 1
                    EncheQuadroSCO(RF)
                    VScrollBar2.Value = RF
                    VScrollBar1.Value = RF
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                If Mid(RioSer(RF), 2, 2) < ultimacat Then Exit Do
            Loop
            EncheQuadroSCO(RF)
            VScrollBar2.Value = RF
            VScrollBar1.Value = RF
        End If
        ' Reached only when Sistema is neither "E" nor "e", because those branches leave the
        ' method earlier.
        EncheGridServ()
        Cursor = Cursors.Default

    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        CategoriaMenos()
    End Sub
    ''' <summary>
    ''' Moves forward to the next category: TextBox1 "05…" gives lit 6, and the loop stops at the
    ''' first later record whose characters 2-3 are 6 or more.
    ''' </summary>
    Public Sub CategoriaMais()
        ListBox1.Visible = False
        Cursor = Cursors.WaitCursor
        If Sistema = "E" Or Sistema = "e" Then
            Dim strt As String
            Dim lit As Long

            strt = TextBox1.Text
            lit = Val(Mid(strt, 1, 2))
            lit = lit + 1
            If lit = 0 Then
                Cursor = Cursors.Default
                Exit Sub
            End If

            Do
                RE = RE + 1
                ' Passing the last array element steps back one, shows the last record and stops.
                If Sistema = "E" And RE = 1 + UBound(EmopSER) Then
                    RE = RE - 1
                    EncheQuadroEmop(RE)
                    VScrollBar2.Value = RE
                    VScrollBar1.Value = RE
                    Cursor = Cursors.Default
                    Exit Sub
                End If

                If Sistema = "e" Then
                    ' For "e" the end is one past the record count, so a 35000-byte file stops at
                    ' 101 and falls back to record 100.
                    If RE = 1 + LOF(1) / 350 Then
                        RE = RE - 1
                        EncheQuadroEmop13(RE)
                        VScrollBar2.Value = RE
                        VScrollBar1.Value = RE
                        Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If

                If Sistema = "E" Then strt = EmopSER(RE)
                If Sistema = "e" Then
                    strt = Space(350)
                    FileGet(1, strt, RE, True)
                End If

                strt = Mid(strt, 2, 2)

                If Val(strt) >= lit Then
                    Exit Do
                End If
            Loop

            If Sistema = "E" Then
                EncheQuadroEmop(RE)
            Else
                EncheQuadroEmop13(RE)
            End If

            VScrollBar2.Value = RE
            VScrollBar1.Value = RE
            Cursor = Cursors.Default
            Exit Sub

        End If

        If Sistema = "F" Then
            Dim ultimacat As String
            ultimacat = Mid(TextBox1.Text, 1, 2)
            Do
                RF = RF + 1
                If RF = 1 + UBound(RioSer) Then
                    RF = RF - 1
                    EncheQuadroSCO(RF)
                    ' A scroll bar throws if Value is set above Maximum, so RF is clamped to both
                    ' bars before being assigned.
                    If RF > VScrollBar1.Maximum Then RF = VScrollBar1.Maximum
                    If RF > VScrollBar2.Maximum Then RF = VScrollBar2.Maximum
                    VScrollBar2.Value = RF
                    VScrollBar1.Value = RF
                    Cursor = Cursors.Default
                    Exit Sub
                End If

                ' String comparison again: the walk stops at the first record whose two-character
                ' category sorts above the current one.
                If Mid(RioSer(RF), 2, 2) > ultimacat Then Exit Do
            Loop
            EncheQuadroSCO(RF)
            VScrollBar2.Value = RF
            VScrollBar1.Value = RF
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        CategoriaMais()
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        ListBox1.Visible = False
        If Sistema = "F" Then Exit Sub
        TrocaSistema("F")
    End Sub

    ''' <summary>
    ''' For "F" or "S" this calls TrocaSistema with the current letter; for "E" or "e" it does
    ''' nothing.
    ''' </summary>
    Private Sub TextBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.Click
        ListBox1.Visible = False
        If Sistema = "E" Or Sistema = "e" Then Exit Sub
        TrocaSistema(Sistema)
    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click

        trocaMes()

    End Sub
    ''' <summary>
    ''' Each list item gives a month base from characters 6-7 followed by 3-4, so "12" at 3-4 and
    ''' "09" at 6-7 gives "0912".
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim strt As String
        strt = ListBox1.Text
        If strt = " ABANDONA" Then
            ListBox1.Visible = False
            ListBox3.Visible = False
            Exit Sub
        End If
        strt = Mid(strt, 6, 2) & Mid(strt, 3, 2)

        'IMPEDE COMBINAÇÕESS PERVERSAS
        If Sistema = "E" And Val(Mid(strt, 3, 2) & Mid(strt, 1, 2)) >= 1208 Then Sistema = "e"
        If Sistema = "e" And Val(Mid(strt, 3, 2) & Mid(strt, 1, 2)) < 1208 Then Sistema = "E"
        ' combinação normal
        If Sistema = "E" And strt = MesbaseE Then
            ListBox1.Visible = False
            Exit Sub
        End If
        If Sistema = "e" And strt = MesbaseE Then
            ListBox1.Visible = False
            Exit Sub
        End If

        If Sistema = "F" And strt = MesbaseF Then
            ListBox1.Visible = False
            Exit Sub
        End If
        If Sistema = "S" And strt = MesbaseS Then
            ListBox1.Visible = False
            Exit Sub
        End If

        If Sistema = "E" And MesbaseE = Mid(strt, 1, 2) + Mid(strt, 4, 2) Then Exit Sub
        If Sistema = "e" And MesbaseE = Mid(strt, 1, 2) + Mid(strt, 4, 2) Then Exit Sub
        If Sistema = "F" And MesbaseF = Mid(strt, 1, 2) + Mid(strt, 4, 2) Then Exit Sub
        If Sistema = "S" And MesbaseS = Mid(strt, 1, 2) + Mid(strt, 4, 2) Then Exit Sub

        If strt <> "ABANDONA" Then

            ' For "E" and "e" only MesbaseE changes and the same record RE is redrawn. The Emop
            ' catalogue is not reloaded here, unlike SCO and SINAPI below.
            If Sistema = "E" Then
                MesbaseE = strt
                TextBox2.Text = "preços " & strt
                EncheQuadroEmop(RE)

                GridElemE = False

            End If

            If Sistema = "e" Then
                MesbaseE = strt
                TextBox2.Text = "preços " & strt
                EncheQuadroEmop13(RE)

                GridElemE = False

            End If

            If Sistema = "F" Then
                ' Years below 06 or above 95 are rejected before MesbaseF changes and CarregaSCO
                ' reloads the tables.
                If XVal(Mid(strt, 3, 2)) < 6 Or XVal(Mid(strt, 3, 2)) > 95 Then
                    strt = "Esta versão do Obrelix não aceita preços de mês base anterior a dez/2006"
                    MsgBox(strt, MsgBoxStyle.Critical, "muda mês base")
                    ListBox1.Visible = False
                    ListBox3.Visible = False
                    Exit Sub
                End If
                MesbaseF = strt

                CarregaSCO()

                TextBox2.Text = "preços " & strt
                ' After CarregaSCO reloads RioSer, AchaRF finds the code shown in TextBox1 again,
                ' and a negative result is made positive before the redraw.
                RF = AchaRF(TextBox1.Text)
                GridElemF = False
                If RF < 0 Then
                    RF = -1 * RF
                End If
                EncheQuadroSCO(RF)

            End If

            If Sistema = "S" Then
                MesbaseS = strt
                CarregaSinapi()
                TextBox2.Text = "preços " & strt
                RS = AchaRS(TextBox1.Text)
                If RS < 0 Then RS = -1 * RS

                GridElemS = False
                EncheQuadroSNP(RS)
            End If
            ' Runs for every system after a month change, so both grids show the new prices.
            EncheGridServ()

            ' garante gridsubelem comatualização de preços
            EncheGridInsumos()

        End If

        ListBox1.Visible = False
        ListBox3.Visible = False

    End Sub



    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListBox1.Visible = False
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ListBox1.Visible = False


        Dim i As Integer

        Dim MesSel As String

        ' Columns 1-15 of each entry hold the code, trimmed before comparing with TextBox1, and a
        ' repeat needs a Yes from the user.
        For i = 1 To UBound(MatrizSel)
            If Trim(Mid(MatrizSel(i), 1, 15)) = TextBox1.Text Then
                If MsgBox("Este item já está selecionado. Repete ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        Next

        ' If no slot is blank the loop ends with i one past the upper bound, so with UBound 5 and
        ' all five filled, RSel is 6 and the array grows by one. Slot 0 is never used.
        For i = 1 To UBound(MatrizSel)
            If Trim(MatrizSel(i)) = "" Then Exit For
        Next
        RSel = i

        If RSel > UBound(MatrizSel) Then ReDim Preserve MatrizSel(RSel)
        ' Each entry is 20 characters: the code in columns 1-15 and the month base "MMYY" in
        ' columns 16-20, the form Button7_Click restores into MesbaseE, MesbaseF or MesbaseS.
        MatrizSel(RSel) = Space(20)
        Mid(MatrizSel(RSel), 1, 15) = TextBox1.Text
        MesSel = Trim(TextBox2.Text)
        ' The two characters starting seven from the end and the last two characters are joined.
        MesSel = Mid(MesSel, Len(MesSel) - 6, 2) & Mid(MesSel, Len(MesSel) - 1, 2)
        Mid(MatrizSel(RSel), 16, 5) = MesSel

        Button7.Visible = True
        Button8.Visible = True
        Label1.Visible = True
        ' The count shown is RSel, the slot just filled.
        Label1.Text = Trim(Str(RSel)) & " itens selecionados"

        Label2.Visible = True
        Label2.Text = Trim(Str(RSel)) & " itens selecionados"

    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click, Button62.Click
        Dim i As Integer

        ' An empty slot 1 is taken as meaning nothing is selected.
        If MatrizSel(1) = "" Then
            MsgBox("Nada selecionado")
            Exit Sub
        End If
        If MsgBox("Apaga toda a seleção. Confirma ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' Entries are blanked but the array keeps its length, so later selections reuse the blank
        ' slots from slot 1, and RSel goes back to 0.
        For i = 1 To UBound(MatrizSel)
            MatrizSel(i) = ""
        Next
        Button7.Visible = False
        Button8.Visible = False
        Label1.Visible = False
        Label2.Visible = False
        RSel = 0

    End Sub


End Class
