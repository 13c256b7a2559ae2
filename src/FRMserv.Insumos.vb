' Serves the inputs catalogue screen of the form. It looks up an input code, and it searches for
' two keywords in whichever catalogue Sistema selects. It also has utility buttons for the
' calculator, a dated Notepad file, help and about boxes, leaving the program and an Excel export.
' Both searches end by scrolling DataGridView2 so the match is the first visible row, which
' assumes grid row i-1 holds catalogue entry i. The keyword search reads in-memory arrays for "E",
' "F" and "S" but reads open file number 3 for "e", so that file must already be open with
' 310-character records.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class FRMserv

    ''' <summary>
    ''' Excel application and its first worksheet, set only while an export to Excel runs
    ''' (PlanNoExcel, Button52_Click) and cleared right after.
    ''' </summary>
    Dim xl As Excel.Application
    ''' <summary>
    ''' Declared as Object, so calls on the worksheet are late-bound.
    ''' </summary>
    Dim xlw As Object
    Friend WithEvents código As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Grid showing the catalogue; both searches only scroll it and never select or edit rows.
    ''' </summary>
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Asks for a code, upper-cases it and passes it to the finder for the current Sistema; an
    ''' empty answer, as Cancel also gives, ends the lookup.
    ''' </summary>
    Private Sub Button49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim achou As Integer
        Dim prc As String
        Dim msg As String
        msg = "Entre com o código do elementar (insumo) procurado."
        prc = UCase(InputBox(msg, "busca"))
        If prc = "" Then Exit Sub
        If Sistema = "E" Then
            achou = AchaElemEmop(prc)
            ' A result of zero or below is reported as not found and then negated, so -37 becomes
            ' 37 and the grid still scrolls to row index 36.
            If achou <= 0 Then
                msg = "Elementar " & prc & " não encontrado."
                MsgBox(msg, MsgBoxStyle.Exclamation)
                achou = -1 * achou
            End If
        End If


        ' Sistema is compared case-sensitively, so lowercase "e" gets its own finder, separate
        ' from "E".
        If Sistema = "e" Then
            achou = AchaElemEmop13a(prc)
            If achou <= 0 Then
                msg = "Elementar " & prc & " não encontrado."
                MsgBox(msg, MsgBoxStyle.Exclamation)
                achou = -1 * achou
            End If
        End If

        If Sistema = "F" Then
            achou = AchaElemSCO(prc)
            If achou <= 0 Then
                msg = "Elementar " & prc & " não encontrado."
                MsgBox(msg, MsgBoxStyle.Exclamation)
                achou = -1 * achou
            End If
        End If

        If Sistema = "S" Then
            ' Codes are left-padded with zeros to eight characters before lookup, so "1234" is
            ' searched as "00001234"; codes of eight or more characters are left unchanged.
            Do Until Len(prc) >= 8
                prc = "0" & prc
            Loop
            achou = AchaElemSinapi(prc)
            If achou <= 0 Then
                msg = "Elementar " & prc & " não encontrado."
                MsgBox(msg, MsgBoxStyle.Exclamation)
                achou = -1 * achou
            End If
        End If
        ' Finder results count from 1 while grid rows count from 0, hence the minus one.
        DataGridView2.FirstDisplayedScrollingRowIndex = achou - 1
    End Sub

    ''' <summary>
    ''' Both words and each description are upper-cased and passed through TiraAcentos before
    ''' comparing. An entry matches when its description contains both words anywhere, in either
    ''' order, and each match scrolls the grid and asks whether to go on.
    ''' </summary>
    Private Sub Button47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim k As Integer
        Dim prc As String
        Dim prc2 As String
        Dim a As Boolean
        Dim b As Boolean
        Dim msg As String
        Dim Registro As String
        msg = "Entre com a 1a. palavra"
        prc = UCase(InputBox(msg, "palavras-chave", " "))
        prc = TiraAcentos(prc)
        msg = "Entre com a 2a. palavra"
        prc2 = UCase(InputBox(msg, "palavras-chave", " "))
        prc2 = TiraAcentos(prc2)

        If Sistema = "E" Then
            For i = 1 To UBound(EmopEle)
                msg = TiraAcentos(Trim(Mid(EmopEle(i), 7, 40)))
                a = False
                b = False
                ' Each start position k is compared with a slice as long as the word, so "CIMENTO
                ' PORTLAND" matches "PORT" at k=9.
                For k = 1 To Len(msg)
                    If Mid(msg, k, Len(prc)) = prc Then a = True
                    If Mid(msg, k, Len(prc2)) = prc2 Then b = True
                Next k
                If a And b Then
                    DataGridView2.FirstDisplayedScrollingRowIndex = i - 1
                    If MsgBox("Continua a busca ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            Next i
            ' Shown whenever the loop runs out, both when nothing matched and when every match was
            ' answered Yes.
            msg = "Ocorrecia simultanea das palavras " & prc & " e " & prc2 & " não encontrada"
            MsgBox(msg, MsgBoxStyle.Information)
            Exit Sub
        End If

        If Sistema = "e" Then
            i = 0
            Do
                i = i + 1
                ' The record count is the file length divided by 310, so a 3100-byte file gives
                ' records 1 to 10.
                If i > LOF(3) / 310 Then Exit Do
                Registro = Space(310)
                ' Reads record i into a 310-space buffer; the final True marks the string as fixed
                ' length, so exactly 310 characters are read.
                FileGet(3, Registro, i, True)
                ' In this file's records the description takes characters 25 to 274.
                msg = TiraAcentos(Trim(Mid(Registro, 25, 250)))
                a = False
                b = False
                For k = 1 To Len(msg)
                    If Mid(msg, k, Len(prc)) = prc Then a = True
                    If Mid(msg, k, Len(prc2)) = prc2 Then b = True
                Next k
                If a And b Then
                    DataGridView2.FirstDisplayedScrollingRowIndex = i - 1
                    If MsgBox("Continua a busca ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            Loop
            msg = "Ocorrecia simultanea das palavras " & prc & " e " & prc2 & " não encontrada"
            MsgBox(msg, MsgBoxStyle.Information)
            Exit Sub
        End If

        If Sistema = "F" Then
            For i = 1 To UBound(RioEle)
                ' In RioEle entries the description starts at character 11 and is at most 100
                ' characters.
                msg = TiraAcentos(Trim(Mid(RioEle(i), 11, 100)))
                a = False
                b = False
                For k = 1 To Len(msg)
                    If Mid(msg, k, Len(prc)) = prc Then a = True
                    If Mid(msg, k, Len(prc2)) = prc2 Then b = True
                Next k
                If a And b Then
                    DataGridView2.FirstDisplayedScrollingRowIndex = i - 1
                    If MsgBox("Continua a busca ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            Next i
            msg = "Ocorrecia simultanea das palavras " & prc & " e " & prc2 & " não encontrada"
            MsgBox(msg, MsgBoxStyle.Information)
            Exit Sub
        End If

        If Sistema = "S" Then
            For i = 1 To UBound(SnpInsu)
                ' In SnpInsu entries the description starts at character 17 and is at most 300
                ' characters.
                msg = TiraAcentos(Trim(Mid(SnpInsu(i), 17, 300)))
                a = False
                b = False
                For k = 1 To Len(msg)
                    If Mid(msg, k, Len(prc)) = prc Then a = True
                    If Mid(msg, k, Len(prc2)) = prc2 Then b = True
                Next k
                If a And b Then
                    DataGridView2.FirstDisplayedScrollingRowIndex = i - 1
                    If MsgBox("Continua a busca ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            Next i
            msg = "Ocorrecia simultanea das palavras " & prc & " e " & prc2 & " não encontrada"
            MsgBox(msg, MsgBoxStyle.Information)
            Exit Sub
        End If
    End Sub

    Private Sub Button46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tries the uppercase Windows path first, then system32, and does nothing if neither file
        ' exists.
        If Dir("C:\WINDOWS\CALC.EXE") = "" Then
            If Dir("C:\windows\system32\calc.exe") = "" Then
                Exit Sub
            End If
            Shell("C:\windows\system32\calc.exe", AppWinStyle.NormalFocus, False)
        Else
            Shell("C:\WINDOWS\CALC.EXE", AppWinStyle.NormalFocus, False)
        End If
    End Sub

    Private Sub Button45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim arc As String
        Dim comando As String
        ' DateString gives month-day-year as MM-dd-yyyy; the slices rearrange it to ddMMyyyy,
        ' giving ddMMyyyy.txt for the current day.
        arc = DateString()
        arc = Mid(arc, 4, 2) & Mid(arc, 1, 2) & Mid(arc, 7, 4)
        arc = arc & ".txt"
        ' Diretorio is joined with no separator, so it must end with a backslash for the file to
        ' be found in that folder.
        comando = "C:\windows\NOTEPAD.EXE " & Diretorio & arc
        Shell(comando, AppWinStyle.NormalFocus, False)
    End Sub

    ''' <summary>
    ''' Shows the about box, a fixed text built up piece by piece.
    ''' </summary>
    Private Sub Button44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msg As String
        msg = "Obrelix é um programa destinado a promover consultas e elaborar orçamentos utilizando"
        msg = msg & " os sistemas SCO-RIO (Prefeitura da Cidade do Rio de Janeiro), EMOP ( Estado do Rio de Janeiro) e SINAPI-RJ"
        msg = msg & " (Caixa Economica Federal)" & Ch
        msg = msg & "Suporte técnico e informações : Obrelix Consultoria Ltda " & Ch
        msg = msg & "Rua Exemplo 100 sala 1  CEP 00000-000 - Rio de Janeiro-RJ" & Ch
        msg = msg & " contato@empresa.example   www.empresa.example  tel : (21) 5555 0100" & Ch & Ch
        msg = msg & "versão 4 - 22/07/2011"
        MsgBox(msg, MsgBoxStyle.Information, "")
    End Sub

    Private Sub Button43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msg As String
        msg = "V. está no modo CATALOGO DE INSUMOS ( ou ELEMENTARES ) "

        ' Only F, E and S add a catalogue label; with "e" the sentence ends without one.
        If Sistema = "F" Then msg = msg & " SCO-RIO"
        If Sistema = "E" Then msg = msg & " EMOP"
        If Sistema = "S" Then msg = msg & " SINAPI"

        msg = msg & Ch2 & Ch
        msg = msg & "* Use a barra de rolamento vertical para percorrer o catálogo." & Ch2
        msg = msg & "* O comando Excel irá gerar uma planilha Excel contendo os itens de insumo com os preços do mês base selecionado" & Ch2

        msg = msg & "* Utilize os comandos de BUSCA para localizar seu item ." & Ch2

        msg = msg & "SUPORTE TÉCNICO :  tel/fax : (21)-5555 0100 " & Ch
        msg = msg & "down-loads e atualizações: www.empresa.example     e-mail  : contato@empresa.example"
        MsgBox(msg, MsgBoxStyle.Information, "")
    End Sub

    Private Sub TabPage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A non-blank MatrizPlan(2) or MatrizSel(1) counts as open work, so the user must confirm
        ' before the program exits without saving.
        If Trim(MatrizPlan(2)) <> "" Or Trim(MatrizSel(1)) <> "" Then
            If MsgBox("Orçamento/seleção de itens aberto(s). Sai sem gravar ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        SaiDoObrelix()
    End Sub

    ''' <summary>
    ''' Does the same as Button45_Click: opens the current day's ddMMyyyy.txt under Diretorio in
    ''' Notepad.
    ''' </summary>
    Private Sub Button32_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim arc As String
        Dim comando As String
        arc = DateString()
        arc = Mid(arc, 4, 2) & Mid(arc, 1, 2) & Mid(arc, 7, 4)
        arc = arc & ".txt"
        comando = "C:\windows\NOTEPAD.EXE " & Diretorio & arc
        Shell(comando, AppWinStyle.NormalFocus, False)
    End Sub

    Private Sub Button48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Kultima is reset and the fields get Excel and the first sheet of a new workbook before
        ' PassaCompoParaExcel runs. Excel is shown only after it is filled, and then both
        ' references are dropped.
        Kultima = 0
        xl = CreateObject("Excel.Application")
        xl.Workbooks.Add()
        xlw = xl.ActiveWorkbook.Sheets(1)
        PassaCompoParaExcel()
        xl.Visible = True
        xlw = Nothing
        xl = Nothing

        ' Restores the normal pointer once the export returns.
        Me.Cursor = Cursors.Default
    End Sub
End Class
