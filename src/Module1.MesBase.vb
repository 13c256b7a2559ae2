' Turns dotted four-group codes into short dotted numbers, and checks and repairs the base-month
' strings (MesbaseE, MesbaseF, MesbaseS), which are MMYY text. It also opens random-access file
' numbers 1 to 3 with the Diretorio folder and MesbaseE13a. CorrigeMesBaseErrado ends the program
' when no data file is found for a month.
Partial Module Module1


    Public Function RetornaNumeroDaPlan(a)
        'ATENCAO AGORA O A VEM COMO STRING E NAO MAIS EM VALOR 23122012
        If a = "000.000.000.000" Then Return ""

        Dim b, c, d, e As Integer
        b = XVal(Mid(a, 1, 3))
        c = XVal(Mid(a, 5, 3))
        d = XVal(Mid(a, 9, 3))
        e = XVal(Mid(a, 13, 3))

        '   ATENCAO ENTRA COM 000.000.000.000  SAI  0.0.0.0
        a = Trim(Str(b)) & "." & Mid(a, 5, 11)
        '  saida :    1.001.001.001
        If c = 0 Then 'se 2o. campo for igual a zero sai so o primeiro campo
            a = Trim(Str(b))
            Return a
        End If

        a = Trim(Str(b)) & "." & Trim(Str(c)) & Right(a, 8)
        'se 3o. campo for igual a zero sai so o primeiro campo e o segundo
        If d = 0 Then
            a = Trim(Str(b)) & "." & Trim(Str(c))
            Return a
        End If

        a = Trim(Str(b)) & "." & Trim(Str(c)) & "." & Trim(Str(d)) & Right(a, 4)
        If e = 0 Then
            a = Trim(Str(b)) & "." & Trim(Str(c)) & "." & Trim(Str(d))
            Return a
        End If

        a = Trim(Str(b)) & "." & Trim(Str(c)) & "." & Trim(Str(d)) & "." & Trim(Str(e))
        Return a
    End Function

    Public Sub AbreArquivosEmop13a()

        Dim ArquivoComEmop As String

        ' Swaps MMYY to YYMM so months compare in order: "0313" becomes 1303 and is accepted.
        ' Earlier months keep the previous MesbaseE13a.
        If Val(Mid(MesbaseE, 3, 2) & Mid(MesbaseE, 1, 2)) >= 1208 Then
            MesbaseE13a = MesbaseE
        End If
        ' If no month was ever set and MesbaseE is before 0812, this fallback month is used.
        If MesbaseE13a = "" Then
            MesbaseE13a = "0812"
        End If
        ' MesbaseE is overwritten, so afterwards it always equals the month whose files are
        ' opened.
        MesbaseE = MesbaseE13a

        ' Each number is closed before it is reopened, so the same channel can be reused when the
        ' month changes.
        FileClose(1)
        ArquivoComEmop = Diretorio & "\emop13" & MesbaseE13a & ".dcx"
        ' The record lengths (350, 70, 310) must match how each file is laid out.
        FileOpen(1, ArquivoComEmop, OpenMode.Random, , , 350)
        FileClose(2)
        ' This file name has no month, so the same file is opened for every base month.
        ArquivoComEmop = Diretorio & "\EMOPcompo13.dcx"
        FileOpen(2, ArquivoComEmop, OpenMode.Random, , , 70)
        FileClose(3)
        ArquivoComEmop = Diretorio & "\Emel13" & MesbaseE13a & ".dcx"
        FileOpen(3, ArquivoComEmop, OpenMode.Random, , , 310)

    End Sub

    Public Sub CorrigeMesBaseErrado()

        Dim MesbaseU As String
        Dim ArquivoCorreto As String
        Dim i As Integer

        MesbaseU = MesbaseE
        ' The checks read the copy MesbaseU, so every test judges the original value, even after
        ' an earlier test has reset MesbaseE.
        If Len(MesbaseU) <> 4 Then
            MesbaseE = "1110"
        End If
        ' Val reads the first two characters as the month: "13/2" gives 13, which is out of range,
        ' so the default "1110" is used.
        If Val(Mid(MesbaseU, 1, 2)) < 1 Or Val(Mid(MesbaseU, 1, 2)) > 12 Then
            MesbaseE = "1110"
        End If
        For i = 1 To 4
            If Mid(MesbaseU, i, 1) = "/" Then
                MesbaseE = "1110"
            End If
        Next i
        ' The wildcard after "emop" matches any prefix version, such as emop13, so a file for the
        ' month in any series is accepted.
        ArquivoCorreto = Diretorio & "\emop*" & MesbaseE & ".dcx"
        If Dir(ArquivoCorreto) = "" Then
            MesbaseE = "1110"
            ArquivoCorreto = Diretorio & "\emop*" & MesbaseE & ".dcx"
        End If
        ' End stops the whole application at once, because nothing else can run without these
        ' files.
        If Dir(ArquivoCorreto) = "" Then
            MsgBox("Não foram encontrados arquivos do sistema EMOP. Impossivel prosseguir", vbExclamation)
            End
        End If

        MesbaseU = MesbaseF
        If Len(MesbaseU) <> 4 Then
            MesbaseF = "1110"
        End If
        If Val(Mid(MesbaseU, 1, 2)) < 1 Or Val(Mid(MesbaseU, 1, 2)) > 12 Then
            MesbaseF = "1110"
        End If
        For i = 1 To 4
            If Mid(MesbaseU, i, 1) = "/" Then
                MesbaseF = "1110"
            End If
        Next i
        ArquivoCorreto = Diretorio & "\rioser" & MesbaseF & ".dcx"
        If Dir(ArquivoCorreto) = "" Then
            MesbaseF = "1110"
            ArquivoCorreto = Diretorio & "\rioser" & MesbaseF & ".dcx"
        End If
        If Dir(ArquivoCorreto) = "" Then
            MsgBox("Não foram encontrados arquivos do sistema SCO. Impossivel prosseguir", vbExclamation)
            End
        End If

        ' SINAPI falls back to "0611", not "1110", because its files start from a different month.
        MesbaseU = MesbaseS
        If Len(MesbaseU) <> 4 Then
            MesbaseS = "0611"
        End If
        If Val(Mid(MesbaseU, 1, 2)) < 1 Or Val(Mid(MesbaseU, 1, 2)) > 12 Then
            MesbaseS = "0611"
        End If
        For i = 1 To 4
            If Mid(MesbaseU, i, 1) = "/" Then
                MesbaseS = "0611"
            End If
        Next i
        ArquivoCorreto = Diretorio & "\snpserv" & MesbaseS & ".dcx"
        If Dir(ArquivoCorreto) = "" Then
            MesbaseS = "0611"
            ArquivoCorreto = Diretorio & "\snpserv" & MesbaseS & ".dcx"
        End If
        If Dir(ArquivoCorreto) = "" Then
            MsgBox("Não foram encontrados arquivos do sistema SINAPI. Impossivel prosseguir", vbExclamation)
            End
        End If

    End Sub


End Module
