' Displays one price-table row at a time on FRMserv, and packs the form's sheet into fixed-width
' strings. Each EncheQuadro routine takes row number K from one source: the 13a file, or the
' EmopSER, RioSer or SnpServ arrays. It cuts fixed-position fields from that row and fills the
' code, unit, description, price, reference-month and system boxes. It also moves the scroll bars
' to K so they track the row shown. EncheMatrizPlan packs the header boxes and DataGridView4 rows
' into MatrizPlan, sets Nplan to the filled count and hands off to EncheGridPlan.
Partial Module Module1
    Sub EncheQuadroEmop13(ByVal K)
        Dim VettInter As String
        Dim ValorSer As Single
        ' File number 1 must be open before LOF and FileGet below, which is why this call comes
        ' first.
        Call AbreArquivosEmop13a()
        If K < 1 Then K = 1
        ' Records are 350 characters long, so LOF(1)/350 is the record count and the highest valid
        ' K; a 7000-byte file allows K up to 20.
        If K > LOF(1) / 350 Then K = LOF(1) / 350
        VettInter = Space(350)
        ' The buffer is preset to 350 spaces so that FileGet reads exactly one whole record,
        ' number K.
        FileGet(1, VettInter, K, True)
        FRMserv.TextBox1.ForeColor = Color.Black
        FRMserv.VScrollBar2.Maximum = LOF(1) / 350
        FRMserv.VScrollBar2.Value = K
        FRMserv.VScrollBar1.Maximum = LOF(1) / 350
        FRMserv.VScrollBar1.Value = K
        FRMserv.Button20.Visible = True
        FRMserv.Button17.Visible = True
        ' TextBox1 holds the code, characters 2-14, with padding trimmed.
        FRMserv.TextBox1.Text = Trim(Mid(VettInter, 2, 13))
        FRMserv.TextBox3.Text = Trim(Mid(VettInter, 265, 10))
        ' The description keeps its first character's case and lowercases the rest, so an all-caps
        ' "CONCRETO ARMADO" shows as "Concreto armado".
        FRMserv.TextBox4.Text = Mid(VettInter, 15, 1) & LCase(Trim(Mid(VettInter, 16, 249)))
        ' The 13a price is read directly from characters 276-290 of the record.
        ValorSer = XVal(Trim(Mid(VettInter, 276, 15)))
        ' Characters 8-12 are compared with "999-0", the end of a 12a index code (see
        ' EncheQuadroEmop); a 13a code never has it there, so every 13a row shows "R$ ".
        If Mid(VettInter, 8, 5) <> "999-0" Then
            FRMserv.TextBox6.Text = "R$ " & Format(ValorSer, "###0.00")
            FRMserv.TextBox2.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox11.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox12.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
        Else
            FRMserv.TextBox6.Text = Format(ValorSer, "###0.00")
            FRMserv.TextBox2.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox11.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox12.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
        End If
        ' TextBoxes 14-16 get copies of the code, unit and description so the other panes show the
        ' same row.
        FRMserv.TextBox14.Text = FRMserv.TextBox1.Text
        FRMserv.TextBox15.Text = FRMserv.TextBox3.Text
        FRMserv.TextBox16.Text = FRMserv.TextBox4.Text
        FRMserv.TextBox5.Text = "sistema EMOP 13a"
        FRMserv.TextBox10.Text = "sistema EMOP 13a"
        FRMserv.TextBox8.Text = "sistema EMOP 13a"
        FRMserv.TextBox13.Text = "sistema EMOP 13a"
    End Sub
    Sub EncheQuadroEmop(ByVal K)
        Dim VettInter As String
        Dim ValorSer As Single
        ' Only zero is raised to 1; the upper bound is clamped to the last array index.
        If K = 0 Then K = 1
        If K > UBound(EmopSER) Then K = UBound(EmopSER)
        VettInter = EmopSER(K)
        FRMserv.TextBox1.ForeColor = Color.Black
        FRMserv.VScrollBar2.Maximum = UBound(EmopSER)
        FRMserv.VScrollBar2.Value = K
        FRMserv.VScrollBar1.Maximum = UBound(EmopSER)
        FRMserv.VScrollBar1.Value = K
        FRMserv.Button20.Visible = True
        FRMserv.Button17.Visible = True
        ' The code is rebuilt with a dot between characters 2-7 and 8-12; for example, "123456"
        ' and "00001" become "123456.00001".
        FRMserv.TextBox1.Text = Mid(VettInter, 2, 6) & "." & Mid(VettInter, 8, 5)
        FRMserv.TextBox3.Text = Trim(Mid(VettInter, 213, 10))
        FRMserv.TextBox4.Text = Mid(VettInter, 13, 1) & LCase(Trim(Mid(VettInter, 14, 199)))
        ' The 12a price is not in the row; AchaPrixServ looks it up using the dotted code just
        ' built.
        ValorSer = XVal(AchaPrixServ(FRMserv.TextBox1.Text))
        If Mid(VettInter, 8, 5) <> "999-0" Then
            FRMserv.TextBox6.Text = "R$ " & Format(ValorSer, "###0.00")
            FRMserv.TextBox2.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox11.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox12.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
        Else
            FRMserv.TextBox6.Text = Format(ValorSer, "###0.00")
            ' Rows ending in "999-0" show a bare number and are labelled "índice" instead of
            ' "preços".
            FRMserv.TextBox2.Text = "índice " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox11.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
            FRMserv.TextBox12.Text = "preços " & Mid(MesbaseE, 1, 2) & "/20" & Mid(MesbaseE, 3, 2)
        End If
        FRMserv.TextBox14.Text = FRMserv.TextBox1.Text
        FRMserv.TextBox15.Text = FRMserv.TextBox3.Text
        FRMserv.TextBox16.Text = FRMserv.TextBox4.Text
        ' This test comes after the branch, so a zero price replaces whatever either branch wrote
        ' with "n/disponivel".
        If ValorSer = 0 Then
            FRMserv.TextBox6.Text = "n/disponivel"
        End If
        FRMserv.TextBox5.Text = "sistema EMOP 12a"
        FRMserv.TextBox10.Text = "sistema EMOP 12a"
        FRMserv.TextBox8.Text = "sistema EMOP 12a"
        FRMserv.TextBox13.Text = "sistema EMOP 12a"
    End Sub
    Sub EncheQuadroSCO(ByVal K)
        Dim VettInter As String
        Dim ValorSer As Single
        If K = 0 Then K = 1
        VettInter = RioSer(K)
        ' Only VScrollBar2 is synchronised here; VScrollBar1 keeps its previous range and
        ' position.
        FRMserv.VScrollBar2.Maximum = UBound(RioSer)
        FRMserv.VScrollBar2.Value = K
        FRMserv.Button20.Visible = True
        FRMserv.Button17.Visible = True
        FRMserv.TextBox1.Text = ConfiguraCodSCO(Mid(VettInter, 2, 10))
        FRMserv.TextBox3.Text = Trim(Mid(VettInter, 1812, 10))
        ' The description spans 1800 characters and is neither trimmed nor lowercased, unlike the
        ' other sources.
        FRMserv.TextBox4.Text = Mid(VettInter, 12, 1800)
        ValorSer = XVal(AchaPrixServ(Mid(VettInter, 2, 10)))

        FRMserv.TextBox6.Text = "R$ " & Format(ValorSer, "###0.00")
        FRMserv.TextBox2.Text = "preços " & Mid(MesbaseF, 1, 2) & "/20" & Mid(MesbaseF, 3, 2)
        FRMserv.TextBox11.Text = "preços " & Mid(MesbaseF, 1, 2) & "/20" & Mid(MesbaseF, 3, 2)
        FRMserv.TextBox12.Text = "preços " & Mid(MesbaseF, 1, 2) & "/20" & Mid(MesbaseF, 3, 2)
        FRMserv.TextBox14.Text = FRMserv.TextBox1.Text
        FRMserv.TextBox15.Text = FRMserv.TextBox3.Text
        FRMserv.TextBox16.Text = FRMserv.TextBox4.Text
        FRMserv.TextBox5.Text = "sistema SCO"
        FRMserv.TextBox10.Text = "sistema SCO"
        FRMserv.TextBox8.Text = "sistema SCO"
        FRMserv.TextBox13.Text = "sistema SCO"
    End Sub
    Sub EncheQuadroSNP(ByVal K)
        Dim VettInter As String
        Dim ValorSer As Single
        If K = 0 Then K = 1
        VettInter = SnpServ(K)
        FRMserv.VScrollBar2.Maximum = UBound(SnpServ)
        FRMserv.VScrollBar2.Value = K
        ' Both buttons are hidden for SINAPI rows and shown for the other three sources.
        FRMserv.Button20.Visible = False
        FRMserv.Button17.Visible = False
        FRMserv.TextBox1.Text = Trim(Mid(VettInter, 2, 15))
        FRMserv.TextBox3.Text = Trim(Mid(VettInter, 317, 10))
        FRMserv.TextBox4.Text = Trim(Mid(VettInter, 17, 1)) & Trim(LCase(Mid(VettInter, 18, 299)))
        ' As in the 13a case, the price comes from inside the row, at characters 327-341.
        ValorSer = XVal(Trim(Mid(VettInter, 327, 15)))
        FRMserv.TextBox6.Text = "R$ " & Format(ValorSer, "###0.00")
        ' TextBox12 and TextBoxes 14-16 are not written here, so they keep whatever the previous
        ' display left in them.
        FRMserv.TextBox2.Text = "preços " & Mid(MesbaseS, 1, 2) & "/20" & Mid(MesbaseS, 3, 2)
        FRMserv.TextBox11.Text = "preços " & Mid(MesbaseS, 1, 2) & "/20" & Mid(MesbaseS, 3, 2)
        FRMserv.TextBox5.Text = "SINAPI - RJ"
        FRMserv.TextBox10.Text = "SINAPI - RJ"
        FRMserv.TextBox8.Text = "SINAPI - RJ"
        FRMserv.TextBox13.Text = "SINAPI - RJ"
    End Sub
    Sub EncheMatrizPlan()
        Dim i As Integer
        Dim NumItem, Cod, Descricao, Quant, PrecoUnit, Unid As String
        Dim MesbasePlan As String
        Dim cont1 As Integer
        For cont1 = 1 To UBound(MatrizPlan)
            ' Every row is blanked to 990 spaces first, so Mid assignments that write less than
            ' their width leave space padding.
            MatrizPlan(cont1) = Space(990)
        Next
        ' Nplan counts the rows in use, and row 1 is the header.
        Nplan = 1
        Mid(MatrizPlan(1), 1, 280) = FRMserv.TextBox21.Text
        Mid(MatrizPlan(1), 281, 280) = FRMserv.TextBox22.Text
        Mid(MatrizPlan(1), 561, 280) = FRMserv.TextBox23.Text
        Mid(MatrizPlan(1), 841, 70) = FRMserv.TextBox24.Text
        Mid(MatrizPlan(1), 911, 70) = FRMserv.TextBox25.Text
        Mid(MatrizPlan(1), 981, 6) = FRMserv.Label4.Text
        MesbasePlan = FRMserv.TextBox17.Text
        ' Characters 1-2 and 4-5 are kept, so "03/24" becomes "0324".
        MesbasePlan = Mid(MesbasePlan, 1, 2) & Mid(MesbasePlan, 4, 2)
        Mid(MatrizPlan(1), 987, 4) = MesbasePlan
        Do
            For cont1 = 0 To 6
                ' Cells 0-5 of grid row i are item number, code, description, unit, unit price and
                ' quantity, in that order.
                If cont1 = 0 Then NumItem = FRMserv.DataGridView4.Rows(i).Cells(cont1).Value
                If cont1 = 1 Then Cod = FRMserv.DataGridView4.Rows(i).Cells(cont1).Value
                If cont1 = 2 Then Descricao = FRMserv.DataGridView4.Rows(i).Cells(cont1).Value
                If cont1 = 3 Then Unid = FRMserv.DataGridView4.Rows(i).Cells(cont1).Value
                If cont1 = 4 Then PrecoUnit = FRMserv.DataGridView4.Rows(i).Cells(cont1).Value
                If cont1 = 5 Then Quant = FRMserv.DataGridView4.Rows(i).Cells(cont1).Value
            Next
            Nplan += 1
            ' The array grows by one slot whenever the next row would pass its upper bound.
            If Nplan > UBound(MatrizPlan) Then ReDim Preserve MatrizPlan(Nplan)
            MatrizPlan(Nplan) = Space(990)
            ' Each field goes to a fixed column: 2, 17, 32, 932, 942 and 957, with widths of 15,
            ' 15, 900, 10, 15 and 15.
            Mid(MatrizPlan(Nplan), 2, 15) = NumItem
            Mid(MatrizPlan(Nplan), 17, 15) = Cod
            Mid(MatrizPlan(Nplan), 32, 900) = Descricao
            Mid(MatrizPlan(Nplan), 932, 10) = Unid
            Mid(MatrizPlan(Nplan), 942, 15) = PrecoUnit
            Mid(MatrizPlan(Nplan), 957, 15) = Quant
            i = i + 1
            ' The test runs after i advances, so the first grid row is always copied, and copying
            ' stops at the first row whose code cell is empty.
            If FRMserv.DataGridView4.Rows(i).Cells(1).Value = "" Then Exit Do
        Loop
        ' MatrizPlan and Nplan must be fully built before EncheGridPlan is called.
        EncheGridPlan()
    End Sub
End Module
