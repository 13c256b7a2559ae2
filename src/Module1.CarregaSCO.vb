' Loads one month's fixed-length random-access files, found from Diretorio and MesbaseF, into
' module-level string arrays whose character positions hold packed fields. Services go to RioSer,
' rioele and rioreu elements to RioEle, service costs to RioPrixServ, element prices to
' RioPrixElem and comments to RioCom. In each row position 1 stays blank and the key starts at
' position 2. RioPrixServ must be filled before the price step, because rioreu rows take their
' price from AchaPrixServ. If the aux, rioele or rioreu file is absent, an error box appears and
' no array is touched.
Option Strict Off
Option Explicit On

Partial Module Module1
    Private MesbaseE13a As String

    Public Sub CarregaSCO()


        Dim RioserSCO, RioReuSCO, RioEleSCO, RioPrixElX, RioComSCO, AuxSer As String

        'carregar partes naõ coincidentes

        RioserSCO = Diretorio + "\rioser" + MesbaseF + ".dcx"
        AuxSer = Diretorio + "\rioser" + MesbaseF + ".aux"
        RioEleSCO = Diretorio + "\rioele" + MesbaseF + ".dcx"
        RioReuSCO = Diretorio + "\rioreu" + MesbaseF + ".dcx"

        Dim serviços, msg, tp As String
        ' Dir returns an empty string when a file is absent. The rioser file itself is not checked
        ' here.
        If Dir(AuxSer, FileAttribute.Normal) = "" Or _
        Dir(RioEleSCO, FileAttribute.Normal) = "" Or _
        Dir(RioReuSCO, FileAttribute.Normal) = "" Then
            ' MesbaseF is read as two 2-character parts, so "0324" shows as 03/24.
            msg = "Arquivos do mês " + Mid(MesbaseF, 1, 2) + "/" + Mid(MesbaseF, 3, 2) + " estão faltando ou corrompidos"
            msg = msg + Ch + "Impossivel prosseguir"
            MsgBox(msg, MsgBoxStyle.Critical, "muda mês base")
            Exit Sub
        Else
            '1-SERVIÇOS, cuja primeira linha correspondente ao Cabeçalho e tem mais de uma linha
            Dim c1, c2, j, I As Long, a As String

            'SERVICOS !!
            a = ""
            FileClose(1)
            FileOpen(1, RioserSCO, OpenMode.Random, , , 230)
            FileClose(2)
            FileOpen(2, AuxSer, OpenMode.Random, , , 1810)



            ' The record count is the file length divided by the record size. A 2300-byte file
            ' gives 10 rows.
            c1 = (LOF(1) / 230)

            ' Slot 0 stays Nothing. Rows live at indexes 1 to c1, matching the 1-based record
            ' numbers that FileGet uses.
            ReDim RioSer(c1)
            a = Space(230)
            serviços = Space(1810)
            For j = 1 To c1
                RioSer(j) = Space(1850)
                FileGet(1, a, j, True)

                ' "***" at positions 10-12 marks a service whose text lives in the aux file. The
                ' aux record number sits at positions 13-16.
                If Mid(a, 10, 3) = "***" Then
                    'salta os elementos sem cabeçalho
                    'se tem mais de uma linha, vamos buscar os textos na serviços
                    I = XVal(Mid(a, 13, 4))
                    FileGet(2, serviços, I, True)
                    ' Aux text starts at character 2, so 1800 characters fill RioSer positions
                    ' 12-1811.
                    Mid(RioSer(j), 12, 1800) = Mid(serviços, 2, 1800)

                End If

                ' Key is 8 characters from positions 2-9 plus a 2-character code from 222-223,
                ' giving 10 characters at positions 2-11.
                Mid(RioSer(j), 2, 10) = Mid(a, 2, 8) + Mid(a, 222, 2) 'so matricula + codigo
                ' When there is no aux text, the 200 characters from position 10 of the main
                ' record are used instead.
                If Trim(Mid(RioSer(j), 12, 1800)) = "" Then Mid(RioSer(j), 12, 200) = Mid(a, 10, 200) 'se nao tem textos
                Mid(RioSer(j), 1812, 10) = Mid(a, 210, 10)
            Next
            FileClose(1)
            FileClose(2)



            '2-ELEMENTOS

            'monto um arquivo unico que depois carregao RioEle
            RioEleSCO = Diretorio + "\rioele" + MesbaseF + ".dcx"
            RioReuSCO = Diretorio + "\rioreu" + MesbaseF + ".dcx"

            FileClose(1)
            FileOpen(1, RioEleSCO, OpenMode.Random, , , 120)
            FileClose(2)
            FileOpen(2, RioReuSCO, OpenMode.Random, , , 130)
            a = Space(120)
            c1 = (LOF(1) / 120)
            ReDim RioEle(c1)
            Dim Auxele As String
            For j = 1 To c1
                FileGet(1, a, j, True)
                RioEle(j) = Space(150)
                Auxele = Mid(a, 118, 1)
                ' The type letter at position 118 becomes a 3-letter prefix, so "M" with code
                ' 123456 gives key MAT123456.
                If Auxele = "M" Then Mid(RioEle(j), 2, 9) = "MAT" + Mid(a, 2, 6)
                If Auxele = "E" Then Mid(RioEle(j), 2, 9) = "IEQ" + Mid(a, 2, 6)
                If Auxele = "D" Then Mid(RioEle(j), 2, 9) = "MOD" + Mid(a, 2, 6)
                If Auxele = "I" Then Mid(RioEle(j), 2, 9) = "MOI" + Mid(a, 2, 6)
                If Auxele = "V" Then Mid(RioEle(j), 2, 9) = "EVE" + Mid(a, 2, 6)
                If Auxele = "T" Then Mid(RioEle(j), 2, 9) = "TRI" + Mid(a, 2, 6)
                Mid(RioEle(j), 11, 100) = Mid(a, 8, 100)
                Mid(RioEle(j), 111, 10) = Mid(a, 108, 10)
            Next
            Dim c3 As Long
            ' Adds the count of rioreu rows. For example, 10 rioele rows plus a 650-byte rioreu
            ' file give c3 = 15.
            c3 = c1 + (LOF(2) / 130)
            ReDim Preserve RioEle(c3)'copia so 1 vez
            j = c1
            a = Space(130)
            For i = 1 To (LOF(2) / 130)
                j = j + 1
                FileGet(2, a, i, True)

                RioEle(j) = Space(150)
                Auxele = Mid(a, 128, 1)
                ' Only S and Q are mapped here. Any other letter leaves positions 2-4 blank.
                If Auxele = "S" Then Mid(RioEle(j), 2, 9) = "RSE" + Mid(a, 2, 6)
                If Auxele = "Q" Then Mid(RioEle(j), 2, 9) = "REQ" + Mid(a, 2, 6)
                Mid(RioEle(j), 11, 100) = Mid(a, 16, 100)
                ' Positions 121-130 hold the owning service key, built the same way as the RioSer
                ' key.
                Mid(RioEle(j), 121, 10) = Mid(a, 8, 8) + Mid(a, 126, 2)
                Mid(RioEle(j), 111, 10) = Mid(a, 116, 10)

            Next
            ' The default comparer orders Nothing before any string, so slot 0 stays first and the
            ' keyed rows follow in key order.
            Array.Sort(RioEle)
            FileClose(1)
            FileClose(2)


            'custo
            RioComSCO = Diretorio + "\rioC" + MesbaseF + ".DCX"

            FileClose(1)
            FileOpen(1, RioComSCO, OpenMode.Random, , , 30)
            c1 = (LOF(1) / 30)
            ReDim RioPrixServ(c1)
            a = Space(30)
            For j = 1 To c1
                RioPrixServ(j) = Space(30)
                FileGet(1, a, j, True)
                ' Key is 8 characters from positions 2-9 plus 2 from 26-27. The 15-character value
                ' from position 10 fills only positions 12-26.
                Mid(RioPrixServ(j), 2, 10) = Mid(a, 2, 8) + Mid(a, 26, 2)
                Mid(RioPrixServ(j), 12, 17) = Mid(a, 10, 15)
            Next
            FileClose(1)

            'precos
            RioPrixElX = Diretorio + "\rioP" + MesbaseF + ".DCX"
            FileClose(1)
            FileOpen(1, RioPrixElX, OpenMode.Random, , , 30)
            c1 = (LOF(1) / 30)
            ReDim RioPrixElem(c1)
            a = Space(30)
            For j = 1 To c1
                RioPrixElem(j) = Space(30)
                FileGet(1, a, j, True)
                If Mid(a, 23, 1) = "M" Then Tp = "MAT"
                If Mid(a, 23, 1) = "E" Then Tp = "IEQ"
                If Mid(a, 23, 1) = "D" Then Tp = "MOD"
                If Mid(a, 23, 1) = "I" Then Tp = "MOI"
                If Mid(a, 23, 1) = "V" Then Tp = "EVE"
                If Mid(a, 23, 1) = "T" Then Tp = "TRI"
                If Mid(a, 23, 1) = "S" Then Tp = "RSE"
                If Mid(a, 23, 1) = "Q" Then Tp = "REQ"

                ' Same type-letter mapping as for elements, with S and Q added. The letter is at
                ' position 23.
                Mid(RioPrixElem(j), 2, 9) = Tp + Mid(a, 2, 6)
                Mid(RioPrixElem(j), 11, 15) = Mid(a, 8, 15)
            Next
            ' falta custos de serviços nos elementos
            ' guardo c1 para acha2 mais tarde
            ' reio é um arquivo com 20000 linhas dos elementos: posso fazer um padão com custo nulo e depois CHAVED (38)

            RioPrixElX = Diretorio + "\rioreu" + MesbaseF + ".DCX"
            FileClose(1)
            FileOpen(1, RioPrixElX, OpenMode.Random, , , 130)
            ' The array grows by one slot per 130-byte rioreu record, plus 5 spare slots.
            c1 = c1 + LOF(1) / 130
            ReDim Preserve RioPrixElem(c1 + 5)

            a = Space(130)
            c2 = 0
            Dim Celem As String
            ' j resumes from its value after the previous loop. c2 counts rioreu records
            ' separately, and the loop exits once all of them have been read.
            For j = j + 1 To c1 + 5
                'agora copia todo o eseu desde 30000
                RioPrixElem(j) = Space(30)
                c2 = c2 + 1
                If c2 > LOF(1) / 130 Then Exit For

                FileGet(1, a, c2, True)
                If Mid(a, 128, 1) = "M" Then Tp = "MAT"
                If Mid(a, 128, 1) = "E" Then Tp = "IEQ"
                If Mid(a, 128, 1) = "D" Then Tp = "MOD"
                If Mid(a, 128, 1) = "I" Then Tp = "MOI"
                If Mid(a, 128, 1) = "V" Then Tp = "EVE"
                If Mid(a, 128, 1) = "T" Then Tp = "TRI"
                If Mid(a, 128, 1) = "S" Then Tp = "RSE"
                If Mid(a, 128, 1) = "Q" Then Tp = "REQ"
                Mid(RioPrixElem(j), 2, 9) = Tp + Mid(a, 2, 6)
                Celem = Mid(a, 8, 8) + Mid(a, 126, 2)
                ' Each rioreu element takes the value that AchaPrixServ returns for its service
                ' key, so it depends on RioPrixServ being loaded above.
                Mid(RioPrixElem(j), 11, 17) = AchaPrixServ(Celem)
            Next
            ' Spare slots never assigned remain Nothing and sort ahead of the keyed rows.
            Array.Sort(RioPrixElem)

            FileClose(1)


            'comentario

            RioComSCO = Diretorio + "\riocom" + MesbaseF + ".DCX"
            FileClose(1)
            FileOpen(1, RioComSCO, OpenMode.Random, , , 42)
            c1 = (LOF(1) / 42)
            ReDim RioCom(c1)
            a = ""

            ' Pads a to the 42-byte record length, because FileGet reads as many characters as the
            ' string holds.
            While Len(a) < 42
                a = a + " "
            End While

            For j = 1 To c1
                RioCom(j) = Space(42)
                FileGet(1, a, j, True)
                If Mid(a, 35, 1) = "M" Then tp = "MAT"
                If Mid(a, 35, 1) = "E" Then tp = "IEQ"
                If Mid(a, 35, 1) = "D" Then tp = "MOD"
                If Mid(a, 35, 1) = "I" Then tp = "MOI"
                If Mid(a, 35, 1) = "V" Then tp = "EVE"
                If Mid(a, 35, 1) = "T" Then tp = "TRI"
                If Mid(a, 35, 1) = "S" Then tp = "RSE"
                If Mid(a, 35, 1) = "Q" Then tp = "REQ"

                Mid(RioCom(j), 1, 1) = " "
                ' Substring is zero-based here, so these are characters 2-9 and 41-42, the same
                ' service-key layout as elsewhere.
                Mid(RioCom(j), 2, 10) = a.Substring(1, 8) + a.Substring(40, 2)
                Mid(RioCom(j), 12, 2) = "  "
                Mid(RioCom(j), 14, 4) = Mid(a, 10, 4)
                Mid(RioCom(j), 18, 9) = tp + Mid(a, 14, 6)
                Mid(RioCom(j), 27, 15) = Mid(a, 20, 15)
                ' The row is only 42 characters long, so this replaces just position 42.
                Mid(RioCom(j), 42, 29) = Space(42)

            Next
            ' Sorting groups comments by service key at positions 2-11, then by the 4 characters
            ' at 14-17.
            Array.Sort(RioCom)  '56000 itens com a de eletronicos
            '                   depois vou escolher
            FileClose(1)

        End If



    End Sub

End Module
