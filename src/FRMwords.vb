''' <summary>
''' Searches a catalogue of service records for the next one whose description holds two typed
''' words, then shows that record and hands it to routines shared with FRMserv. The field KW holds
''' the index of the last record examined, so repeated search clicks resume after the previous hit.
''' Typing in either box, loading or reactivating the form sets KW back to 0. A hit enables the
''' second button, which appends the item currently shown on FRMserv to the shared MatrizSel
''' selection list.
''' </summary>
Public Class FRMwords
    ''' <summary>
    ''' Index of the record where the last search stopped: the matching record after a hit, or a
    ''' value past the last record after a miss. Because each search starts at KW + 1, it acts as a
    ''' "find next" cursor.
    ''' </summary>
    Dim KW As Integer '------------------------------------------------------> Serve para controlar as buscas

    ''' <summary>
    ''' Returns to FRMserv by hiding this form rather than closing it, so KW and the typed words
    ''' survive until the form is activated again.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TextBox3.Text = ""  '---------------------------------------------> Limpa a tela procurando próxima 
        FRMserv.Show()
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Scans the records of the table chosen by Sistema, starting after KW, and stops at the first
    ''' record where the first word appears and the second word starts at that same position or a
    ''' later one. Either word can hold spaces, since each is compared as a plain slice of
    ''' characters.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim RW As String
        Dim LinhaEncontrada As Boolean
        Dim ProcurarPalavras1 As String
        Dim ProcurarPalavras2 As String
        Dim RecebeLetras As String
        Dim Origem1 As String
        Dim Letras2 As String
        Dim J As Integer
        Dim LimiteBusca3 As Integer
        Dim Igual2 As Boolean
        ' Until a hit is found, the selection button stays off, so a miss never leaves it enabled
        ' for an older record.
        TextBox3.Text = ""
        Button2.Enabled = False
        LinhaEncontrada = False
        ' Both keywords go through TiraAcentos once, before the scan, rather than once for each
        ' record.
        ProcurarPalavras1 = TiraAcentos(TextBox1.Text)
        ProcurarPalavras2 = TiraAcentos(TextBox2.Text)
        '
        ' vamos verificar em que nivel estamos
        '
        If Sistema = "E" Then
            Do
                KW = KW + 1
                ' Index 0 is never examined because KW is incremented before use. Once KW passes
                ' the end, every later click exits here at once and reports a miss until KW is
                ' reset.
                If KW > UBound(EmopSER) Then Exit Do
                Origem1 = Trim(Mid(EmopSER(KW), 13, 200)) '------> emop, coloca em origem a descrição do serviço
                FRMserv.ProgressBar1.Visible = True
                ' Percentage of the table scanned so far; for example, KW = 50 of 200 records
                ' gives 25.
                FRMserv.ProgressBar1.Value = (KW * 100) / UBound(EmopSER)
                LinhaEncontrada = False
                Igual2 = False
                ' Every start position is tried: the first word only matches where it still fits,
                ' and the second word, shorter or not, may begin after the last such position.
                LimiteBusca3 = Len(Origem1)
                For J = 1 To LimiteBusca3
                    ' Slices pass through TiraAcentos like the keywords, so both sides are compared
                    ' in the same form.
                    RecebeLetras = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras1)))
                    ' If a keyword is empty, Mid returns "" and it matches at J = 1. A record
                    ' whose trimmed description is empty never matches, because the For loop does
                    ' not run.
                    If RecebeLetras = ProcurarPalavras1 Then
                        LinhaEncontrada = True
                    End If
                    ' LinhaEncontrada stays True for the rest of the record, so from here on every
                    ' later J is also tried for the second word.
                    If LinhaEncontrada Then
                        Letras2 = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras2)))
                        If Letras2 = ProcurarPalavras2 Then
                            Igual2 = True
                        End If
                    End If
                    If LinhaEncontrada And Igual2 Then
                        ' Leaving the Do here skips the KW increment, so KW still points at the
                        ' matching record when the code below reads it.
                        Exit Do
                    End If
                Next
            Loop
            If LinhaEncontrada And Igual2 Then
                Button2.Enabled = True
                ' Builds the displayed line from the record itself: characters 2–7 and 8–12 joined
                ' by a dot, then the trimmed ten characters at 213 in parentheses, then the
                ' description.
                RW = Mid(EmopSER(KW), 2, 6) & "." & Mid(EmopSER(KW), 8, 5)
                RW = RW & "  (" & Trim(Mid(EmopSER(KW), 213, 10)) & ")"
                RW = RW & "  -  " & Trim(Mid(EmopSER(KW), 13, 200))
                TextBox3.Text = RW
                ' The hit index goes into the shared RE before EncheQuadroEmop and EncheGridServ
                ' run, so it is in place when they are called.
                RE = KW
                EncheQuadroEmop(RE)
                EncheGridServ()
            Else
                ' The miss message quotes the words as typed, before accent removal.
                RW = "Não foi encontrada ocorrência simultânea das palavras " & TextBox1.Text & " e " & TextBox2.Text
                TextBox3.Text = RW
                Button2.Enabled = False
            End If
            FRMserv.ProgressBar1.Visible = False
        Else
            If Sistema = "e" Then
                Do
                    KW = KW + 1
                    ' The file holds fixed 350-character records, so LOF(1) / 350 is the record
                    ' count; a 70 000-byte file gives 200 records.
                    If KW > LOF(1) / 350 Then Exit Do
                    Origem1 = Space(350)
                    ' Origem1 is filled with 350 spaces first so that FileGet reads exactly one
                    ' fixed-length record at position KW.
                    FileGet(1, Origem1, KW, True)
                    Origem1 = Trim(Mid(Origem1, 15, 250))
                    FRMserv.ProgressBar1.Visible = True
                    FRMserv.ProgressBar1.Value = (KW * 100) / (LOF(1) / 350)
                    LinhaEncontrada = False
                    Igual2 = False
                    LimiteBusca3 = Len(Origem1)
                    For J = 1 To LimiteBusca3
                        RecebeLetras = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras1)))
                        If RecebeLetras = ProcurarPalavras1 Then
                            LinhaEncontrada = True
                        End If
                        If LinhaEncontrada Then
                            Letras2 = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras2)))
                            If Letras2 = ProcurarPalavras2 Then
                                Igual2 = True
                            End If
                        End If
                        If LinhaEncontrada And Igual2 Then
                            Exit Do
                        End If
                    Next
                Loop
                If LinhaEncontrada And Igual2 Then
                    Button2.Enabled = True
                    ' The matching record is read again because Origem1 now holds only the trimmed
                    ' description.
                    Origem1 = Space(350)
                    FileGet(1, Origem1, KW, True)
                    ' Here the 13 characters from position 2 are shown as they are, with no dot
                    ' inserted, and the parenthesised field is taken from position 265.
                    RW = Mid(Origem1, 2, 13)
                    RW = RW & "  (" & Trim(Mid(Origem1, 265, 10)) & ")"
                    RW = RW & "  -  " & Trim(Mid(Origem1, 15, 250))
                    TextBox3.Text = RW
                    RE = KW
                    EncheQuadroEmop13(RE)
                    EncheGridServ()
                Else
                    RW = "Não foi encontrada ocorrência simultânea das palavras " & TextBox1.Text & " e " & TextBox2.Text
                    TextBox3.Text = RW
                    Button2.Enabled = False
                End If
                FRMserv.ProgressBar1.Visible = False
            End If
            ' This check and the "S" one below run only when Sistema is not "E". Each has its own
            ' copy of the same scan.
            If Sistema = "F" Then
                Do
                    KW = KW + 1
                    If KW > UBound(RioSer) Then Exit Do
                    ' Descriptions in this table span up to 1800 characters, so each record may
                    ' cost up to 1800 slice comparisons per keyword.
                    Origem1 = Trim(Mid(RioSer(KW), 12, 1800)) '------> sco, coloca em origem a descrição do serviço
                    FRMserv.ProgressBar1.Visible = True
                    FRMserv.ProgressBar1.Value = (KW * 100) / UBound(RioSer)
                    LinhaEncontrada = False
                    Igual2 = False
                    LimiteBusca3 = Len(Origem1)
                    For J = 1 To LimiteBusca3
                        RecebeLetras = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras1)))
                        If RecebeLetras = ProcurarPalavras1 Then
                            LinhaEncontrada = True
                        End If
                        If LinhaEncontrada Then
                            Letras2 = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras2)))
                            If Letras2 = ProcurarPalavras2 Then
                                Igual2 = True
                            End If
                        End If
                        If LinhaEncontrada And Igual2 Then
                            Exit Do
                        End If
                    Next
                Loop
                If LinhaEncontrada And Igual2 Then
                    Button2.Enabled = True
                    ' The ten characters at position 2 go through ConfiguraCodSCO before display,
                    ' and the hit index is stored in RF instead of RE.
                    RW = ConfiguraCodSCO(Mid(RioSer(KW), 2, 10))
                    RW = RW & "  (" & Trim(Mid(RioSer(KW), 1812, 10)) & ")"
                    RW = RW & "  -  " & Trim(Mid(RioSer(KW), 12, 1800))
                    TextBox3.Text = RW
                    RF = KW
                    EncheQuadroSCO(RF)
                    EncheGridServ()
                Else
                    RW = "Não foi encontrada ocorrência simultânea das palavras " & TextBox1.Text & " e " & TextBox2.Text
                    TextBox3.Text = RW
                    Button2.Enabled = False
                End If
                FRMserv.ProgressBar1.Visible = False
            End If
            If Sistema = "S" Then
                Do
                    KW = KW + 1
                    If KW > UBound(SnpServ) Then Exit Do
                    ' Descriptions start at position 17; the 15 characters before them form the
                    ' code shown on a hit, and the hit index goes to RS.
                    Origem1 = Trim(Mid(SnpServ(KW), 17, 300)) '------> snp, coloca em origem a descrição do serviço
                    FRMserv.ProgressBar1.Visible = True
                    FRMserv.ProgressBar1.Value = (KW * 100) / UBound(SnpServ)
                    LinhaEncontrada = False
                    Igual2 = False
                    LimiteBusca3 = Len(Origem1)
                    For J = 1 To LimiteBusca3
                        RecebeLetras = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras1)))
                        If RecebeLetras = ProcurarPalavras1 Then
                            LinhaEncontrada = True
                        End If
                        If LinhaEncontrada Then
                            Letras2 = TiraAcentos(Mid(Origem1, J, Len(ProcurarPalavras2)))
                            If Letras2 = ProcurarPalavras2 Then
                                Igual2 = True
                            End If
                        End If
                        If LinhaEncontrada And Igual2 Then
                            Exit Do
                        End If
                    Next
                Loop
                If LinhaEncontrada And Igual2 Then
                    Button2.Enabled = True
                    RW = Trim(Mid(SnpServ(KW), 2, 15))
                    RW = RW & "  (" & Trim(Mid(SnpServ(KW), 317, 10)) & ")"
                    RW = RW & "  -  " & Trim(Mid(SnpServ(KW), 17, 300))
                    TextBox3.Text = RW
                    RS = KW
                    EncheQuadroSNP(RS)
                    EncheGridServ()
                Else
                    RW = "Não foi encontrada ocorrência simultânea das palavras " & TextBox1.Text & " e " & TextBox2.Text
                    TextBox3.Text = RW
                    Button2.Enabled = False
                End If
                FRMserv.ProgressBar1.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every time the form regains focus, the next search starts again from the first record.
    ''' </summary>
    Private Sub FRMwords_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        KW = 0
    End Sub

    Private Sub FRMwords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KW = 0
    End Sub

    ''' <summary>
    ''' Changing either keyword restarts the search from the first record and clears the previous
    ''' result.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        KW = 0
        TextBox3.Text = ""  '---------------------------------------------> Limpa a tela procurando próximo
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        KW = 0
        TextBox3.Text = ""  '---------------------------------------------> Limpa a tela procurando próximo
    End Sub

    ''' <summary>
    ''' Adds the item whose code is in FRMserv.TextBox1 to MatrizSel, in the first blank slot, after
    ''' confirming any repeat.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer
        ' A duplicate means a slot whose first 15 characters, trimmed, equal the code. Answering
        ' Yes still adds a second entry.
        For i = 1 To UBound(MatrizSel)
            If Trim(Mid(MatrizSel(i), 1, 15)) = Trim(FRMserv.TextBox1.Text) Then
                If MsgBox("Este item já está selecionado. Repete ?", vbYesNo) = vbNo Then Exit Sub
            End If
        Next
        ' If no slot is blank, the For loop ends with i = UBound(MatrizSel) + 1, which is the slot
        ' the array is grown to hold below.
        For i = 1 To UBound(MatrizSel)
            If Trim(MatrizSel(i)) = "" Then
                Exit For
            End If
        Next
        RSel = i
        If RSel > UBound(MatrizSel) Then
            ReDim Preserve MatrizSel(RSel)
        End If
        ' Each slot is a 20-character string: the code is placed in positions 1–15 and four
        ' characters at 16.
        MatrizSel(RSel) = Space(20)
        Mid(MatrizSel(RSel), 1, 15) = FRMserv.TextBox1.Text
        Dim tmp As String = Trim(FRMserv.TextBox2.Text)
        ' Takes the two characters starting seven from the end and the final two. For
        ' "ABCDEFGHIJ": Len − 6 = 4 gives "DE", Len − 1 = 9 gives "IJ", so "DEIJ" is written and
        ' position 20 stays a space. Mid needs a start of at least 1, so tmp must be seven or more
        ' characters long.
        Mid(MatrizSel(RSel), 16, 5) = Mid(tmp, Len(tmp) - 6, 2) & Mid(tmp, Len(tmp) - 1, 2)
        FRMserv.Button7.Visible = True
        FRMserv.Button8.Visible = True
        FRMserv.Label1.Visible = True
        FRMserv.Label2.Visible = True
        ' The count shown is the slot index just filled, RSel.
        FRMserv.Label1.Text = Trim(Str(RSel)) & " itens selecionados"
        FRMserv.Label2.Text = Trim(Str(RSel)) & " itens selecionados"
    End Sub
End Class
