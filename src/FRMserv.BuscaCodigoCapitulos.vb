' Adds to the form two button handlers for moving through price tables by code and by chapter. The
' code-search handler reads a code from an input box and normalises it for the table selected in
' Sistema. It then resolves the code to a row through AchaRe, AchaRF or AchaRS, stores that row in
' RE, RF or RS, and redraws the matching panel. The chapter handler refills ListBox2 with the
' chapter headings of the active table and shows it in place of ListBox1. Both handlers branch on
' Sistema, where case separates the 12th edition ("E") from the 13th ("e").
Partial Public Class FRMserv

    ''' <summary>
    ''' Chapter list filled by Button20_Click; the two handlers hide ListBox1 whenever they act, so
    ''' it is never shown alongside this list.
    ''' </summary>
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Searches the active table for a typed code and repositions the panel on the row found, or on
    ''' a fallback row when nothing matches.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button21.Click
        ListBox1.Visible = False
        Dim resp, msg As String
        ' m receives the lookup result; mr keeps the EMOP row that was current before the search
        ' so it can be restored on failure.
        Dim m, mr As Long
        ' Both EMOP editions share this branch; the lower-case "e" is the 13th edition and uses a
        ' longer middle group.
        If Sistema = "E" Or Sistema = "e" Then
            mr = RE
            msg = "Digite o código EMOP procurado."
            resp = InputBox(msg, "busca por código")
            resp = Trim(resp)
            If resp = "" Then
                Exit Sub
            End If
            ' Five digits are a group, whose index row ends in 999-0 (9999-0 in 13a): the digits are
            ' completed to the bare code that is masked below.
            If Sistema = "E" And Len(resp) = 5 Then resp = resp + "9990"
            If Sistema = "e" And Len(resp) = 5 Then resp = resp + "99990"

            ' Nine bare digits get the 12th-edition mask, e.g. "12345" padded to "123459990"
            ' becomes "12.345.999-0", 12 characters.
            If Sistema = "E" And Len(resp) = 9 Then
                resp = Mid(resp, 1, 2) + "." + Mid(resp, 3, 3) + "." + Mid(resp, 6, 3) + "-" + Mid(resp, 9, 1)

            End If
            ' Ten bare digits get the 13th-edition mask, e.g. "12345" padded to "1234599990"
            ' becomes "12.345.9999-0", 13 characters.
            If Sistema = "e" And Len(resp) = 10 Then
                resp = Mid(resp, 1, 2) + "." + Mid(resp, 3, 3) + "." + Mid(resp, 6, 4) + "-" + Mid(resp, 10, 1)

            End If

            ' -1 stands for "not found", so input with a length outside 12 to 13 falls into the
            ' error branch without calling AchaRe.
            m = -1
            ' The length check does not depend on the edition, so a 13-character code is still
            ' passed to AchaRe while "E" is active.
            If Len(resp) = 12 Or Len(resp) = 13 Then m = AchaRe(resp)


            ' Rejects both an unmatched code and a malformed one; the message shows the code after
            ' any padding and masking.
            If m < 0 Or Len(resp) < 12 Or Len(resp) > 13 Then
                msg = "Código " + resp + " não encontrado ou fora do padrão EMOP"
                If Sistema = "E" Then msg = msg + "- 12a Edição"


                If Sistema = "e" Then msg = msg + "- 13a Edição"
                MsgBox(msg, MsgBoxStyle.Exclamation)

                ' Returns to the row saved before the prompt and redraws it, so a failed search
                ' leaves the view where it was.
                RE = mr
                If Sistema = "E" Then
                    EncheQuadroEmop(RE)
                End If

                If Sistema = "e" Then

                    EncheQuadroEmop13(RE)

                End If

            Else
                ' On a match, the found row becomes current and the panel for the active edition
                ' is redrawn from it.
                RE = m
                If Sistema = "E" Then
                    EncheQuadroEmop(RE)
                End If
                If Sistema = "e" Then
                    EncheQuadroEmop13(RE)
                End If
            End If
        Else
            If Sistema = "F" Then
                msg = "Digite o código SCO procurado."
                ' SCO codes are upper-cased and trimmed before lookup, so typing "ad" and "AD "
                ' both search for "AD".
                resp = UCase(InputBox(msg, "busca por código"))
                resp = Trim(resp)

                If resp = "" Then
                    Exit Sub
                End If

                m = AchaRF(resp)
                ' Zero also counts as not found here, unlike the Sinapi branch, which accepts only
                ' non-negative results.
                If m <= 0 Then
                    msg = "Codigo " + resp + " não encontrado ou fora do padrão SCO"
                    MsgBox(msg, MsgBoxStyle.Exclamation)
                    ' Keeps RF at row 1 or above before redrawing, so a zero or negative current
                    ' row is never passed to EncheQuadroSCO.
                    If RF <= 0 Then RF = 1
                    EncheQuadroSCO(RF)
                    Exit Sub
                End If
                RF = m
                EncheQuadroSCO(RF)
            End If
            If Sistema = "S" Then
                msg = "Digite o código Sinapi procurado."
                ' Unlike the SCO branch, this input is upper-cased but not trimmed, so surrounding
                ' spaces reach AchaRS.
                resp = UCase(InputBox(msg, "busca por código"))


                If resp = "" Then
                    Exit Sub
                End If

                m = AchaRS(resp)
                If m < 0 Then
                    msg = "Codigo " + resp + " não encontrado"
                    MsgBox(msg, MsgBoxStyle.Exclamation)
                    ' A negative result still carries a row, which is shown after the message;
                    ' e.g. m = -57 sets RS to 57.
                    RS = -1 * m
                    EncheQuadroSNP(RS)
                    Exit Sub
                End If
                RS = m
                EncheQuadroSNP(RS)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the chapter headings of the active table so the user can pick one by prefix code.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button20.Click
        ' Clearing first stops repeated clicks from stacking duplicates; with Sistema "S" the list
        ' is only emptied and its visibility is left unchanged.
        ListBox2.Items.Clear()
        ' The SCO chapters use two-letter codes, 22 entries in alphabetical order.
        If Sistema = "F" Then

            ListBox1.Visible = False
            ListBox2.Visible = True
            ListBox2.Items.Add("AD administração local")
            ListBox2.Items.Add("AL alvenarias e paredes divisórias")
            ListBox2.Items.Add("AP aparelhos hidraulicos, sanitarios, eletricos mecanicos e esportivos")
            ListBox2.Items.Add("BP pavimentação")
            ListBox2.Items.Add("CE consultoria especializada")
            ListBox2.Items.Add("CI coberturas, isolamentos,impermeabilizações")
            ListBox2.Items.Add("CO canteiro de obras")
            ListBox2.Items.Add("DR galerias, drenos e conexos")
            ListBox2.Items.Add("EQ equipamentos")
            ListBox2.Items.Add("ES esquadrias")
            ListBox2.Items.Add("ET estruturas")
            ListBox2.Items.Add("FD fundações")
            ListBox2.Items.Add("IP iluminação pública")
            ListBox2.Items.Add("IT instalações eletricas, hidráulicas,sanitárias e mecânicas")
            ListBox2.Items.Add("MP manutenção preventiva e corretiva")
            ListBox2.Items.Add("MT movimento de terra")
            ListBox2.Items.Add("PJ parques e jardins")
            ListBox2.Items.Add("PT pinturas")
            ListBox2.Items.Add("RV revestimentos")
            ListBox2.Items.Add("SC servições complementares")
            ListBox2.Items.Add("SE serviços de escritorio, laboratorio e campo")
            ListBox2.Items.Add("TC transportes, carga e descarga")

        End If
        ' The 13th edition has 22 numbered chapters plus an extra entry numbered 100, giving 23
        ' items.
        If Sistema = "e" Then
            ListBox1.Visible = False
            ListBox2.Visible = True
            ListBox2.Items.Add("01 SERVIÇOS DE ESCRITÓRIO, LABORATÓRIO E CAMPO")
            ListBox2.Items.Add("02 CANTEIRO DE OBRA")
            ListBox2.Items.Add("03 MOVIMENTO DE TERRA")
            ListBox2.Items.Add("04 TRANSPORTES")
            ListBox2.Items.Add("05 SERVIÇOS COMPLEMENTARES")
            ListBox2.Items.Add("06 GALERIAS, DRENOS E CONEXOS")
            ListBox2.Items.Add("07 ARGAMASSAS, INJEÇÕES E CONSOLIDAÇÕES")
            ListBox2.Items.Add("08 BASES E PAVIMENTOS")
            ListBox2.Items.Add("09 SERVIÇOS DE PARQUES E JARDINS")
            ListBox2.Items.Add("10 FUNDAÇÕES")
            ListBox2.Items.Add("11 ESTRUTURAS")
            ListBox2.Items.Add("12 ALVENARIAS E DIVISÓRIAS")
            ListBox2.Items.Add("13 REVESTIMENTO DE PAREDES, TETOS E PISOS")
            ListBox2.Items.Add("14 ESQUADRIAS DE PVC, FERRO, ALUMÍNIO OU MADEIRA, VIDRAÇAS E FERRAGENS")
            ListBox2.Items.Add("15 INSTALAÇÕES ELÉTRICAS, HIDRÁULICAS, SANITÁRIAS E MECÂNICAS")
            ListBox2.Items.Add("16 COBERTURAS, ISOLAMENTOS E IMPERMEABILIZAÇÕES")
            ListBox2.Items.Add("17 PINTURAS")
            ListBox2.Items.Add("18 APARELHOS HIDRÁULICOS, SANITÁRIOS, ELÉTRICOS, MECÂNICOS E ESPORTIVOS")
            ListBox2.Items.Add("19 ALUGUEL DE EQUIPAMENTOS")
            ListBox2.Items.Add("20 CUSTOS RODOVIÁRIOS")
            ListBox2.Items.Add("21 ILUMINAÇÃO PÚBLICA")
            ListBox2.Items.Add("22 REFLORESTAMENTO E EXPLORAÇÃO FLORESTAL")
            ListBox2.Items.Add("100 Consciência Ambiental – Construções Sustentáveis")

        End If
        ' The 12th edition has the same 22 chapter numbers as the 13th, with shorter lower-case
        ' titles and no chapter 100.
        If Sistema = "E" Then
            ListBox1.Visible = False
            ListBox2.Visible = True
            ListBox2.Items.Add("01 serv. escritório, laboratório e campo")
            ListBox2.Items.Add("02 canteiro de obra")
            ListBox2.Items.Add("03 movimento de terra")
            ListBox2.Items.Add("04 transportes")
            ListBox2.Items.Add("05 serviços complementares")
            ListBox2.Items.Add("06 galerias, drenos e conexos")
            ListBox2.Items.Add("07 argamassas, injeções e consolidações")
            ListBox2.Items.Add("08 bases e pavimentos")
            ListBox2.Items.Add("09 parques e jardins")
            ListBox2.Items.Add("10 fundações")
            ListBox2.Items.Add("11 estruturas")
            ListBox2.Items.Add("12 alvenarias e divisórias")
            ListBox2.Items.Add("13 revestimentos de pisos, paredes e tetos")
            ListBox2.Items.Add("14 esquadrias de madeira, serralheria,ferragens e vidros")
            ListBox2.Items.Add("15 instalações eletricas, hidraulicas, sanitarias e mecanicas")
            ListBox2.Items.Add("16 cobertura, isolamentos e impermeabilização")
            ListBox2.Items.Add("17 pinturas")
            ListBox2.Items.Add("18 aparelhos hidraulicos, eletricos, sanitarioes e mecanicos")
            ListBox2.Items.Add("19 equipamentos")
            ListBox2.Items.Add("20 preços rodoviários")
            ListBox2.Items.Add("21 iluminação pública")
            ListBox2.Items.Add("22 reflorestamento e exploração florestal")
        End If
    End Sub

End Class
