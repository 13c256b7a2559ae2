' Fills two grids on FRMserv from fixed-width text records, slicing each field out by character
' position with Mid. EncheGridServ shows a window of up to fifteen service rows from the price
' table picked by the Sistema flag. It also points VScrollBar2 at the same position. EncheGridPlan
' rebuilds the budget grid from MatrizPlan, totals the items and applies the BDI percentage, and
' every exit from it leaves Recalc True. PontoInvezDeVirgula turns commas into points before XVal
' reads the numbers.
Partial Module Module1

    Public Sub EncheGridServ()

        ' Setting RowCount to 1 drops the previous window; rows are then appended.
        FRMserv.DataGridView1.RowCount = 1

        Dim Registro As String
        Dim matriz(,) As Object
        Dim matEm13(,) As Object
        Dim matEm(,) As Object
        Dim matSi(,) As Object
        Dim conta As Int32
        Dim cont As Int32

        If Sistema = "F" Then


            ReDim matriz(UBound(RioSer), 4)

            ' Covers RF-1 to RF+13 and reads record conta = cont + 1. With RF = 5, records 5..19
            ' land at matriz rows 0..14. With RF = 1, cont starts at 1, so records 2..15 land at
            ' rows 1..14.
            For cont = RF - 1 To RF + 13
                If cont = 0 Then cont = 1
                conta = cont + 1

                ' Near the end of the table the loop stops early and fewer rows are shown.
                If conta > UBound(RioSer) Then Exit For

                ' Record layout: code at 2-11, description at 12-1811, unit at 1812-1821. The
                ' price is looked up from the raw code.
                matriz(conta - RF, 1) = ConfiguraCodSCO(Mid(RioSer(conta), 2, 10))
                matriz(conta - RF, 2) = Trim(Mid(RioSer(conta), 12, 1800))
                matriz(conta - RF, 3) = Trim(Mid(RioSer(conta), 1812, 10))
                matriz(conta - RF, 4) = AchaPrixServ(Mid(RioSer(conta), 2, 10))


                FRMserv.DataGridView1.Rows.Add(matriz(conta - RF, 1), matriz(conta - RF, 2), matriz(conta - RF, 3), matriz(conta - RF, 4))
            Next
            FRMserv.TextBox9.Text = "preços " + Mid(MesbaseF, 1, 2) + "/" + Mid(MesbaseF, 3, 2)
            ' The scrollbar spans the whole table and sits at the window start, so scrolling can
            ' drive RF.
            FRMserv.VScrollBar2.Maximum = UBound(RioSer)
            FRMserv.VScrollBar2.Value = RF
        End If

        If Sistema = "E" Then


            ReDim matEm(UBound(EmopSER), 4)

            For cont = RE - 1 To RE + 13
                If cont <= 0 Then cont = 1
                conta = cont + 1

                If conta > UBound(EmopSER) Then Exit For

                ' The code is rebuilt as six characters, a point, then five, and the same string
                ' is used for the price lookup.
                matEm(conta - RE, 1) = Mid(EmopSER(conta), 2, 6) + "." + Mid(EmopSER(conta), 8, 5)
                matEm(conta - RE, 2) = Trim(Mid(EmopSER(conta), 13, 200))
                matEm(conta - RE, 3) = Trim(Mid(EmopSER(conta), 213, 10))
                matEm(conta - RE, 4) = AchaPrixServ(Mid(EmopSER(conta), 2, 6) + "." + Mid(EmopSER(conta), 8, 5))


                FRMserv.DataGridView1.Rows.Add(matEm(conta - RE, 1), matEm(conta - RE, 2), matEm(conta - RE, 3), matEm(conta - RE, 4))
            Next
            FRMserv.TextBox9.Text = "preços " + Mid(MesbaseE, 1, 2) + "/" + Mid(MesbaseE, 3, 2)
            FRMserv.VScrollBar2.Maximum = UBound(EmopSER)
            FRMserv.VScrollBar2.Value = RE
        End If

        If Sistema = "e" Then


            ' Reads 350-character records straight from open file number 1. LOF(1) / 350 is the
            ' record count.
            ReDim matEm13(LOF(1) / 350, 4)

            For cont = RE - 1 To RE + 13
                If cont <= 0 Then cont = 1
                conta = cont + 1

                If conta > LOF(1) / 350 Then Exit For

                Registro = Space(350)
                ' The file record read is cont, while the grid slot comes from conta = cont + 1.
                FileGet(1, Registro, cont, True)

                matEm13(conta - RE, 1) = Trim(Mid(Registro, 2, 13))
                matEm13(conta - RE, 2) = Trim(Mid(Registro, 15, 250))
                matEm13(conta - RE, 3) = Trim(Mid(Registro, 265, 10))
                ' In this layout the price is stored in the record itself at 276-290, so
                ' AchaPrixServ is not used.
                matEm13(conta - RE, 4) = Trim(Mid(Registro, 276, 15))


                FRMserv.DataGridView1.Rows.Add(matEm13(conta - RE, 1), matEm13(conta - RE, 2), matEm13(conta - RE, 3), matEm13(conta - RE, 4))
            Next
            FRMserv.TextBox9.Text = "preços " + Mid(MesbaseE, 1, 2) + "/" + Mid(MesbaseE, 3, 2)
            FRMserv.VScrollBar2.Maximum = LOF(1) / 350
            FRMserv.VScrollBar2.Value = RE
        End If

        If Sistema = "S" Then


            ReDim matSi(UBound(SnpServ), 4)

            For cont = RS - 1 To RS + 13
                If cont = 0 Then cont = 1
                conta = cont + 1

                If conta > UBound(SnpServ) Then Exit For

                matSi(conta - RS, 1) = Trim(Mid(SnpServ(conta), 2, 15))
                matSi(conta - RS, 2) = Trim(Mid(SnpServ(conta), 17, 300))
                matSi(conta - RS, 3) = Trim(Mid(SnpServ(conta), 317, 10))
                matSi(conta - RS, 4) = Trim(Mid(SnpServ(conta), 327, 15))


                FRMserv.DataGridView1.Rows.Add(matSi(conta - RS, 1), matSi(conta - RS, 2), matSi(conta - RS, 3), matSi(conta - RS, 4))
            Next
            FRMserv.TextBox9.Text = "preços " + Mid(MesbaseS, 1, 2) + "/" + Mid(MesbaseS, 3, 2)
            FRMserv.VScrollBar2.Maximum = UBound(SnpServ)

        End If

    End Sub


    Public Sub EncheGridPlan()

        Recalc = False

        ' While a cell edit is pending the grid is left as it is, and the method only restores
        ' Recalc.
        If MudouCelula Then GoTo fimplan

        Dim NumItem, Cod, Descricao, PrecoUnit, Quant As String
        Dim Unid As String
        Dim TotalItem As String

        Dim stiloNEG As Object
        stiloNEG = New DataGridViewCellStyle

        With stiloNEG

            .Font = New Font(FRMserv.DataGridView4.Font, FontStyle.Bold)


        End With




        ' MatrizPlan(1) is the header and entry 2 is the first item. When both are blank there is
        ' nothing to show.
        If Trim(MatrizPlan(1)) = "" And Trim(MatrizPlan(2)) = "" Then Recalc = True : Exit Sub


        FRMserv.DataGridView4.RowCount = 1

        ' Header layout: three 280-character texts, two 70-character texts, the BDI percentage at
        ' 981 and two 2-character parts at 987 and 989.
        FRMserv.TextBox21.Text = Trim(Mid(MatrizPlan(1), 1, 280))
        FRMserv.TextBox22.Text = Trim(Mid(MatrizPlan(1), 281, 280))
        FRMserv.TextBox23.Text = Trim(Mid(MatrizPlan(1), 561, 280))


        FRMserv.TextBox24.Text = Trim(Mid(MatrizPlan(1), 841, 70))
        FRMserv.TextBox25.Text = Trim(Mid(MatrizPlan(1), 911, 70))


        FRMserv.Label4.Text = Trim(Mid(MatrizPlan(1), 981, 6))
        FRMserv.TextBox17.Text = Mid(MatrizPlan(1), 987, 2) + "/" + Mid(MatrizPlan(1), 989, 2)


        Dim valtotal, PercBDI As Decimal


        ' Items are read until the first blank entry.
        For Nplan = 2 To UBound(MatrizPlan)
            If Trim(MatrizPlan(Nplan)) = "" Then GoTo FimItens

            NumItem = Mid(MatrizPlan(Nplan), 2, 15)
            If NumItem = "" Then NumItem = "0"
            Cod = Trim(Mid(MatrizPlan(Nplan), 17, 15))
            Descricao = Trim(Mid(MatrizPlan(Nplan), 32, 900))
            Unid = Trim(Mid(MatrizPlan(Nplan), 932, 10))
            PrecoUnit = Trim(Mid(MatrizPlan(Nplan), 942, 15))
            ' A price that XVal reads as zero is blanked inside MatrizPlan too, so it shows as an
            ' empty cell.
            If XVal(PrecoUnit) = 0 Then Mid(MatrizPlan(Nplan), 942, 15) = Space(15)
            PrecoUnit = Trim(Mid(MatrizPlan(Nplan), 942, 15))
            If XVal(PrecoUnit) <> 0 Then PrecoUnit = Format(XVal(PrecoUnit), "##0.00")
            Quant = Trim(Mid(MatrizPlan(Nplan), 957, 15))
            If XVal(Quant) = 0 Then Mid(MatrizPlan(Nplan), 957, 15) = Space(15)
            Quant = Trim(Mid(MatrizPlan(Nplan), 957, 15))
            If Trim(Quant) <> "" Then Quant = Format(XVal(Quant), "##0.00")

            Quant = PontoInvezDeVirgula(Quant)
            PrecoUnit = PontoInvezDeVirgula(PrecoUnit)

            Dim valitem As Decimal

            valitem = CDec(XVal(Quant)) * CDec(XVal(PrecoUnit))

            ' Truncates to cents, for example 2.5 × 3.333 = 8.3325, then 833.25, then 833, then
            ' 8.33.
            valitem = Int(valitem * 100) / 100
            valtotal += valitem

            If valitem <> 0 Then TotalItem = Format(valitem, "##0.00")
            ' An empty price or quantity leaves the total cell empty.
            If PrecoUnit = "" Or Quant = "" Then TotalItem = ""


            FRMserv.DataGridView4.Rows.Add(NumItem, Cod, Descricao, Unid, PrecoUnit, Quant, TotalItem)

            If Mid(MatrizPlan(Nplan), 972, 1) = "*" Then
                ' Grid row Nplan - 2 is this item, since item 2 was added first. The "*" mark is
                ' cleared after use, so the bold shows only on this fill.
                FRMserv.DataGridView4.Rows(Nplan - 2).DefaultCellStyle = stiloNEG
                Mid(MatrizPlan(Nplan), 972, 1) = " "
            End If

        Next

FimItens:


        ' linha de fechamento do orzamento neste sistema

        NumItem = " "
        Cod = " "
        Descricao = " "
        Unid = " "
        PrecoUnit = " "
        Quant = " "
        TotalItem = " "

        FRMserv.DataGridView4.Rows.Add(NumItem, Cod, Descricao, Unid, PrecoUnit, Quant, TotalItem)


        ' TextBox18 holds the subtotal before BDI.
        FRMserv.TextBox18.Text = Format(valtotal, "##0.00")


        PercBDI = XVal(FRMserv.Label4.Text)

        ' With a subtotal of 1000 and a BDI of 25, 1000 × 1.25 = 1250.
        valtotal = valtotal * (1 + PercBDI / 100)

        FRMserv.TextBox20.Text = Format(valtotal, "##0.00")

fimplan:

        Recalc = True
        Exit Sub


    End Sub

    Function PontoInvezDeVirgula(ByVal a)

        ' Replaces in place, so "1,50" becomes "1.50".
        For x As Int32 = 1 To Len(a)
            If Mid(a, x, 1) = "," Then Mid(a, x, 1) = "."
        Next

        PontoInvezDeVirgula = a

    End Function

End Module
