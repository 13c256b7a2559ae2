' Builds the inputs grid on the services form for the active price system and rewrites the shared
' composition array MatrizCompo in place. EncheGridInsumos slices fixed-width records from the
' source arrays or file into grid rows. ReduzCompo replaces a reused elementary in MatrizCompo
' with another service's composition scaled by that elementary's consumption. It then merges
' repeated codes and redraws the composition grid. ConverteNumerodaPlan pads a dotted number into
' four three-digit groups.
Option Strict Off
Option Explicit On

Partial Module Module1

    ''' <summary>
    ''' Adds one grid row per record with code, service code, description, unit and price. Each
    ''' branch reads the columns at positions specific to its source. The GridElem flag set at the
    ''' end of a branch makes later calls for "E", "F" or "S" return at once, so each of those grids
    ''' is built only once.
    ''' </summary>
    Public Sub EncheGridInsumos()
        Dim A As String
        Dim i As Integer
        ' M is used from index 1 and row 0 stays unused; each branch ReDims it to the size of its
        ' own source.
        Dim M(UBound(RioEle), 4) As Object
        Dim p As Single

        If Sistema = "E" And GridElemE = True Then Exit Sub
        If Sistema = "F" And GridElemF = True Then Exit Sub
        If Sistema = "S" And GridElemS = True Then Exit Sub

        FRMserv.ProgressBar1.Visible = True
        FRMserv.ProgressBar1.Value = 15
        ' Setting RowCount to 1 discards the rows of any earlier fill before new ones are added.
        FRMserv.DataGridView2.RowCount = 1

        If Sistema = "F" Then
            For i = 1 To UBound(RioEle)
                ' The progress bar is refreshed only on every 30th record, e.g. record 60 of 600
                ' sets it to 10.
                If i / 30 = Int(i / 30) Then FRMserv.ProgressBar1.Value = 100 * i / UBound(RioEle)
                M(i, 0) = Mid$(RioEle(i), 2, 9)
                M(i, 1) = Mid$(RioEle(i), 121, 10)
                M(i, 2) = Trim(Mid$(RioEle(i), 11, 100))
                M(i, 3) = Trim(Mid$(RioEle(i), 111, 10))
                ' A record with a service code takes that service's price, and a record without
                ' one takes the elementary price. A price that formats to zero is shown as
                ' "n/dispon".
                If Trim(M(i, 1)) <> "" Then
                    p = XVal(AchaPrixServ(Mid$(RioEle(i), 121, 10)))
                    M(i, 4) = Format$(p, "###0.00")
                End If
                If Trim(M(i, 1)) = "" Then
                    p = XVal(AchaPrixElemSCO(Mid$(RioEle(i), 2, 9)))
                    M(i, 4) = Format$(p, "###0.00")
                End If

                If M(i, 4) = "0.00" Then M(i, 4) = "n/dispon"
                FRMserv.DataGridView2.Rows.Add(M(i, 0), M(i, 1), M(i, 2), M(i, 3), M(i, 4))
            Next
            FRMserv.TextBox11.Text = "preços " & Mid$(MesbaseF, 1, 2) & "/" & Mid$(MesbaseF, 3, 2)


            FRMserv.ProgressBar1.Visible = False
            GridElemF = True
        End If


        If Sistema = "E" Then
            ReDim M(UBound(EmopEle), 4)
            For i = 1 To UBound(EmopEle)
                If i / 30 = Int(i / 30) Then FRMserv.ProgressBar1.Value = 100 * i / UBound(EmopEle)
                M(i, 0) = Mid$(EmopEle(i), 2, 5)
                M(i, 1) = Mid$(EmopEle(i), 52, 12)
                M(i, 2) = Trim(Mid$(EmopEle(i), 7, 40))
                M(i, 3) = Trim(Mid$(EmopEle(i), 47, 5))
                If Trim(M(i, 1)) <> "" Then
                    p = XVal(AchaPrixServ(Mid$(EmopEle(i), 52, 12)))
                    M(i, 4) = Format$(p, "###0.0000")
                End If

                If Trim(M(i, 1)) = "" Then
                    p = XVal(AchaPrixElemEmop(Mid$(EmopEle(i), 2, 5)))
                    M(i, 4) = Format$(p, "###0.0000")
                End If

                If M(i, 4) = "0.0000" Then M(i, 4) = "n/dispon"
                FRMserv.DataGridView2.Rows.Add(M(i, 0), M(i, 1), M(i, 2), M(i, 3), M(i, 4))
            Next
            FRMserv.ProgressBar1.Visible = False
            GridElemE = True
        End If



        If Sistema = "e" Then
            ' File number 3 must already be open with 310-character records. The record count is
            ' its length divided by 310, and FileGet fetches record i by number. The price is read
            ' from the record itself, in columns 275 to 289.
            ReDim M(LOF(3) / 310, 4)
            For i = 1 To LOF(3) / 310
                If i / 30 = Int(i / 30) Then FRMserv.ProgressBar1.Value = 100 * i / (LOF(3) / 310)
                A = Space(310)
                FileGet(3, A, i, True)
                M(i, 0) = Trim(Mid$(A, 2, 10))
                M(i, 1) = Trim(Mid$(A, 12, 13))
                M(i, 2) = Trim(Mid$(A, 25, 250))
                M(i, 3) = Trim(Mid$(A, 290, 10))
                p = Val(Trim(Mid$(A, 275, 15)))
                M(i, 4) = Format$(p, "###0.0000")
                If M(i, 4) = "0.0000" Then M(i, 4) = "n/dispon"
                FRMserv.DataGridView2.Rows.Add(M(i, 0), M(i, 1), M(i, 2), M(i, 3), M(i, 4))
            Next
            FRMserv.ProgressBar1.Visible = False
            GridElemE = True
        End If


        If Sistema = "S" Then
            ReDim M(UBound(SnpInsu), 4)
            For i = 1 To UBound(SnpInsu)
                If i / 30 = Int(i / 30) Then FRMserv.ProgressBar1.Value = 100 * i / UBound(SnpInsu)
                M(i, 0) = Mid$(SnpInsu(i), 2, 15)
                ' This source has no service code, so that column is left empty.
                M(i, 1) = ""
                M(i, 2) = Trim(Mid$(SnpInsu(i), 17, 300))
                M(i, 3) = Trim(Mid$(SnpInsu(i), 317, 10))
                p = XVal(Trim(Mid$(SnpInsu(i), 327, 15)))
                M(i, 4) = Format$(p, "###0.00")
                If M(i, 4) = "0.00" Then M(i, 4) = "n/dispon"
                FRMserv.DataGridView2.Rows.Add(M(i, 0), M(i, 1), M(i, 2), M(i, 3), M(i, 4))
            Next
            FRMserv.ProgressBar1.Visible = False
            GridElemS = True
        End If
    End Sub


    ''' <summary>
    ''' MatrizCompo rows are fixed-width: code in columns 2 to 16, coefficient in 17 to 33 and loss
    ''' % in 34 to 50. The string of twenty Z's marks an empty slot, and the code relies on it
    ''' sorting after the real rows. Every loop stops at the first such marker.
    ''' </summary>
    Public Sub ReduzCompo(ByVal CR As Object, ByVal codServ As Object)

        Dim CompoSalva() As String
        Dim TipoEle As String
        Dim CodigoCompleto As String
        Dim Consumo As String
        Dim i As Integer
        Dim j As Integer
        Dim Qtd As Single

        ReDim CompoSalva(1000)

        codServ = Trim(codServ)
        If Len(codServ) = 10 Then codServ = ConfiguraCodSCO(codServ)

        ' The checks run in this order, so a code that passes more than one of them takes the last
        ' type matched.
        If EhCodEmop(codServ) = True Then TipoEle = "E"
        If Len(codServ) = 13 Then TipoEle = "e"
        If EhCodSCO(codServ) = True Then TipoEle = "F"


        If TipoEle = "E" And TipoElemEmop(CR) <> "R" Then Call MsgBox("Impossivel prosseguir. Elementar não é uma re-utilizada") : Exit Sub
        If TipoEle = "e" And TipoElemEmop(CR) <> "R" Then Call MsgBox("Impossivel prosseguir. Elementar não é uma re-utilizada") : Exit Sub
        If TipoEle = "F" And Mid$(CR, 1, 1) <> "R" Then Call MsgBox("Impossivel prosseguir. Elementar não é uma re-utilizada") : Exit Sub

        If EhCodEmop(codServ) = False And EhCodSCO(codServ) = False Then Call MsgBox("Impossivel prosseguir. Elementar não é uma re-utilizada") : Exit Sub


        If TipoEle = "E" Then j = AchaElemEmop(CR)
        If TipoEle = "e" Then j = AchaElemEmop13a(CR)
        If TipoEle = "F" Then j = AchaElemSCO(CR)

        ' The lookup returns a value below 1 when CR is not found.
        If j < 1 Then Call MsgBox("Impossivel prosseguir.procedimento abortado") : Exit Sub

        CodigoCompleto = codServ


        ' Saves the current composition before MatrizCompo is reloaded. CR's consumption is its
        ' row's coefficient (columns 17 to 33) with the row's loss % (columns 34 to 50).
        For j = 1 To 1000
            CompoSalva(j) = MatrizCompo(j)
            ' If CR is listed more than once, the later row's consumption is the one kept.
            If Trim((Mid(CompoSalva(j), 2, 15))) = CR Then Consumo = Str(XVal(Mid(CompoSalva(j), 17, 17)) * (1 + XVal(Mid(CompoSalva(j), 34, 17)) / 100))
        Next


        ' Reloading overwrites MatrizCompo with codServ's composition, which is why the current
        ' one was copied first.
        If TipoEle = "E" Or TipoEle = "e" Then Call EncheMatrizCompoEmop(CodigoCompleto)
        If TipoEle = "F" Then Call EncheMatrizCompoSCO(CodigoCompleto)


        For j = 1 To 1000
            If MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            Qtd = XVal(Consumo) * XVal(Mid(MatrizCompo(j), 17, 17))
            ' The field is blanked first because assigning through Mid$ overwrites only as many
            ' characters as the new text has. Writing "3" over "12.5" would leave "32.5". For
            ' example, a consumption of 2.2 times a coefficient of 0.5 writes 1.1.
            Mid$(MatrizCompo(j), 17, 17) = Space(17)
            Mid$(MatrizCompo(j), 17, 17) = Trim(Str(Qtd))
        Next

        For j = 1 To 1000
            If CompoSalva(j) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            ' Only the first CR row in the saved copy is dropped, by turning it into the empty
            ' marker.
            If Trim((Mid(CompoSalva(j), 2, 15))) = CR Then
                CompoSalva(j) = "ZZZZZZZZZZZZZZZZZZZZ"
                Exit For
            End If
        Next

        ' Sorting moves the marker rows to the end. Element 0 was never filled, and as a Nothing
        ' string it sorts first, so the saved rows start at index 1.
        Array.Sort(CompoSalva)
        i = 0
        For j = 1 To 1000
            ' Each empty slot after the new components takes the next saved row until those run
            ' out. This appends the old composition, without CR, to the scaled one.
            If MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ" Then
                i = i + 1
                If CompoSalva(i) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
                MatrizCompo(j) = CompoSalva(i)
            End If
        Next

        Array.Sort(MatrizCompo)


        Dim CodEle As String
        Dim QtdTotal As Single
        Dim Perda As Single
        Dim QtdRepetida As Single
        ' For each row, the rows below are searched for the first one with the same code. That
        ' row's quantity, with its loss applied, is added to this row's quantity with loss, and it
        ' is marked "*" in column 1 for removal. Example: 2 at 10% loss plus 1 at no loss gives
        ' 3.2 with an empty loss field.
        For j = 1 To 1000
            If MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            CodEle = Trim(Mid(MatrizCompo(j), 2, 15))
            QtdTotal = XVal(Mid(MatrizCompo(j), 17, 17))
            Perda = XVal(Mid(MatrizCompo(j), 34, 17))
            QtdTotal = QtdTotal * (1 + Perda / 100)
            i = j
            QtdRepetida = 0
            Do
                i = i + 1
                If MatrizCompo(i) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit Do
                If Trim((Mid(MatrizCompo(i), 2, 15))) = CodEle Then
                    QtdRepetida = XVal(Mid(MatrizCompo(i), 17, 17))
                    Perda = XVal(Mid(MatrizCompo(i), 34, 17))
                    QtdRepetida = QtdRepetida * (1 + Perda / 100)
                    Mid$(MatrizCompo(i), 1, 1) = "*"
                    Exit Do
                End If
            Loop

            ' This reads as (MatrizCompo(i) = sentinel) = False, so it is true only when a
            ' duplicate was found. The waste is cleared because it is now included in the
            ' quantity, and the quantity field is blanked first, as above.
            If MatrizCompo(i) = "ZZZZZZZZZZZZZZZZZZZZ" = False Then
                QtdTotal = QtdTotal + QtdRepetida
                Mid$(MatrizCompo(j), 17, 17) = Space(17)
                Mid$(MatrizCompo(j), 17, 17) = Trim(Str(QtdTotal))
                Mid$(MatrizCompo(j), 34, 17) = Space(17)
            End If
        Next


        For j = 1 To 1000
            If MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit For
            ' Marked duplicates become empty markers, and the following sort pushes them to the
            ' end.
            If Mid$(MatrizCompo(j), 1, 1) = "*" Then MatrizCompo(j) = "ZZZZZZZZZZZZZZZZZZZZ"
        Next

        Array.Sort(MatrizCompo)

        ' The adopted price stays that of the service whose composition is shown. For SCO codes,
        ' the shortened form is used for the price lookup.
        CodigoCompleto = Trim(FRMserv.TextBox14.Text)
        If EhCodSCO(CodigoCompleto) = True Then CodigoCompleto = ReduzCodSCO(CodigoCompleto)
        Dim PrecoAdotado As String
        PrecoAdotado = AchaPrixServ(CodigoCompleto)
        ' Which grid routine is used depends on the type of codServ found above.
        If TipoEle = "E" Or TipoEle = "F" Then EncheGridCompo(PrecoAdotado)
        If TipoEle = "e" Then EncheGridCompo13a(PrecoAdotado)


    End Sub
    Public Function ConverteNumerodaPlan(ByVal num As Object) As Object
        Dim digito, digito1, digito2, digito3 As String
        Dim seq As Integer
        Dim e As String
        Dim i As Integer

        num = Trim(num)

        digito = ""
        digito1 = ""
        digito2 = ""
        digito3 = ""


        seq = 1

        For i = 1 To Len(num)
            e = Mid(num, i, 1)
            ' The tests run from the highest stage down, so one dot advances seq by exactly one
            ' step. In the opposite order, a single dot would jump from 1 to 4. After the third
            ' dot, further dots are skipped and all remaining characters join the fourth group.
            If e = "." And seq = 3 Then seq = 4
            If e = "." And seq = 2 Then seq = 3
            If e = "." And seq = 1 Then seq = 2
            If e <> "." Then
                Select Case seq
                    Case 1
                        digito = digito & e
                    Case 2
                        digito1 = digito1 & e
                    Case 3
                        digito2 = digito2 & e
                    Case 4
                        digito3 = digito3 & e
                End Select
            End If
        Next

        Do
            If Len(digito) >= 3 Then Exit Do
            digito = "0" & digito
        Loop

        Do
            If Len(digito1) >= 3 Then Exit Do
            digito1 = "0" & digito1
        Loop

        Do
            If Len(digito2) >= 3 Then Exit Do
            digito2 = "0" & digito2
        Loop

        Do
            If Len(digito3) >= 3 Then Exit Do
            digito3 = "0" & digito3
        Loop

        Return digito & "." & digito1 & "." & digito2 & "." & digito3


    End Function

End Module
