' Fills the shared MatrizCompo array with the components of one composition code. Each routine
' finds the code by binary search in a sorted source and copies its component lines into
' fixed-width text entries: type letter in column 1, component code from column 2, quantity from
' 17 and category from 34. The SCO routine reads the in-memory RioCom lines, then rewrites
' categories from a built-in event table. The Emop routine reads the in-memory EmopCom lines, or
' 70-byte records from file number 2 for 13-character codes, and sorts the result. Both first fill
' every slot with a Z sentinel, which is all that remains when a code is rejected or not found.
Option Explicit On

Partial Module Module1

    ''' <summary>
    ''' The code c is shortened by ReduzCodSCO before lookup, and a code rejected by EhCodSCO leaves
    ''' only sentinels.
    ''' </summary>
    Sub EncheMatrizCompoSCO(ByVal c)
        Dim linhaw As String, TipoElemF As String
        Dim CodComp As String, Quant As String, Categ As String, AlvoEve As String, cate As String
        Dim Ini As Integer, fim As Integer, contq As Integer
        Dim i As Integer, b As Integer, B2 As Integer
        Dim EVEn() As Object

        For contq = 1 To UBound(MatrizCompo)
            MatrizCompo(contq) = "ZZZZZZZZZZZZZZZZZZZZ"
        Next

        If EhCodSCO(c) = False Then 'codigo errado
            Exit Sub
        Else
            c = ReduzCodSCO(c)
        End If

        contq = 0
        Ini = 1
        fim = UBound(RioCom)

        ' The key is the code followed by "  0001", compared with columns 2-17 of each RioCom
        ' line, so the search lands on the composition's first component line. Both ends are
        ' tested before the midpoint loop.
        If c + "  0001" = Mid(RioCom(1), 2, 16) Then
            i = 1
        ElseIf c + "  0001" = Mid(RioCom(fim), 2, 16) Then
            i = fim
        Else
            Do
                ' The midpoint is a Double rounded on assignment to Integer, e.g. (1+4)/2 = 2.5
                ' becomes 2 (round half to even).
                i = (Ini + fim) / 2
                If c + "  0001" = Mid(RioCom(i), 2, 16) Then
                    Exit Do

                End If
                If c + "  0001" > Mid(RioCom(i), 2, 16) Then
                    Ini = i
                End If
                If c + "  0001" < Mid(RioCom(i), 2, 16) Then
                    fim = i
                End If
                ' Once the window is three or fewer positions wide, each further pass is counted.
                ' After four such passes without a match the sub returns with MatrizCompo still
                ' all sentinels.
                If fim - Ini <= 2 Then contq = contq + 1
                If contq >= 4 Then
                    Exit Sub
                End If
            Loop
        End If
        contq = 0
        Do
            linhaw = RioCom(i)
            ' Copying walks forward while columns 2-11 still equal c, stopping at the first other
            ' code or at the end of RioCom.
            If Mid(linhaw, 2, 10) <> c Then Exit Do
            CodComp = Trim(Mid(linhaw, 18, 9))
            Quant = Trim(Mid(linhaw, 27, 15))
            Categ = Trim(Mid(linhaw, 42, 6))
            If contq >= UBound(MatrizCompo) Then
                ReDim Preserve MatrizCompo(contq + 1)
            End If
            contq = contq + 1
            ' The type letter comes from the component code's prefix. When no prefix matches,
            ' TipoElemF keeps the previous line's letter.
            If Mid(linhaw, 18, 3) = "MOI" Or Mid(linhaw, 18, 3) = "MOD" Then TipoElemF = "H"
            If Mid(linhaw, 18, 3) = "MAT" Then TipoElemF = "M"
            If Mid(linhaw, 18, 1) = "R" Then TipoElemF = "R"
            If Mid(linhaw, 18, 3) = "IEQ" Then TipoElemF = "E"
            If Mid(linhaw, 18, 3) = "EVE" Then TipoElemF = "V"
            If Mid(linhaw, 18, 3) = "TRI" Then TipoElemF = "T"
            ' Each entry is 100 spaces overwritten at fixed columns, so later readers can slice
            ' fields by position.
            MatrizCompo(contq) = Space(100)
            Mid(MatrizCompo(contq), 1, 1) = TipoElemF
            Mid(MatrizCompo(contq), 2, 15) = CodComp
            Mid(MatrizCompo(contq), 17, 17) = Quant
            Mid(MatrizCompo(contq), 34, 17) = Categ
            i = i + 1
            If i > UBound(RioCom) Then Exit Do
        Loop
        ' Rows 1-22 are filled and rows 23-30 stay blank. Each row has a four-character value in
        ' columns 14-17 and a target in 19-27, e.g. row 3 gives cate "0003" and AlvoEve
        ' "MAT006100".
        ReDim EVEn(30)
        For i = 1 To 30
            EVEn(i) = Space(40)
        Next
        Mid(EVEn(1), 1, 27) = "   EVE000050 0003 H        "
        Mid(EVEn(2), 1, 27) = "   EVE000100 0005 P        "
        Mid(EVEn(3), 1, 27) = "   EVE000200 0003 MAT006100"
        Mid(EVEn(4), 1, 27) = "   EVE000250 0005 MAT006100"
        Mid(EVEn(5), 1, 27) = "   EVE000300 0003 MAT018450"
        Mid(EVEn(6), 1, 27) = "   EVE000350 0005 MAT018450"
        Mid(EVEn(7), 1, 27) = "   EVE000400 0003 MAT018500"
        Mid(EVEn(8), 1, 27) = "   EVE000450 0005 MAT018500"
        Mid(EVEn(9), 1, 27) = "   EVE000500 0003 MAT018550"
        Mid(EVEn(10), 1, 27) = "   EVE000550 0005 MAT018550"
        Mid(EVEn(11), 1, 27) = "   EVE000600 0005 MAT026700"
        Mid(EVEn(12), 1, 27) = "   EVE000650 0005 MAT033600"
        Mid(EVEn(13), 1, 27) = "   EVE000700 0005 MAT033700"
        Mid(EVEn(14), 1, 27) = "   EVE000750 0005 MAT064000"
        Mid(EVEn(15), 1, 27) = "   EVE000800 0005 MAT095450"
        Mid(EVEn(16), 1, 27) = "   EVE000850 0005 MAT141550"
        Mid(EVEn(17), 1, 27) = "   EVE000900 0003 MAT105050"
        Mid(EVEn(18), 1, 27) = "   EVE000950 0005 MAT123450"
        Mid(EVEn(19), 1, 27) = "   EVE001000 0005 MAT135650"
        Mid(EVEn(20), 1, 27) = "   EVE001050 0010 MAT000950"
        Mid(EVEn(21), 1, 27) = "   EVE001100 0010 MAT001000"
        Mid(EVEn(22), 1, 27) = "   TRI000050 7.56 T        "
        ' MesbaseF's last two characters followed by its first two are compared as text with
        ' "0801". When not smaller, row 22's value becomes "7.12" instead of "7.56".
        If Right$(MesbaseF, 2) + Left$(MesbaseF, 2) >= "0801" Then Mid(EVEn(22), 1, 27) = "   TRI000050 7.12 T        "
        ' Every entry whose type is V and whose code starts with EVE applies all table rows to the
        ' whole array. The value overwrites columns 34-37 of entries whose code equals the target,
        ' of codes starting "MO" for target "H", and of MOD000350 for target "P". Scanning stops
        ' at the first sentinel.
        For i = 1 To UBound(MatrizCompo)
            contq = 0
            If MatrizCompo(i) = "ZZZZZZZZZZZZZZZZZZZZ" Then Exit Sub
            linhaw = MatrizCompo(i)
            If Mid(linhaw, 1, 1) = "V" Then
                If Mid(linhaw, 2, 3) = "EVE" Then
                    For b = 1 To 30
                        AlvoEve = Trim(Mid(EVEn(b), 19, 9))
                        cate = Mid(EVEn(b), 14, 4)
                        For B2 = 1 To UBound(MatrizCompo)
                            If AlvoEve = Trim(Mid(MatrizCompo(B2), 2, 15)) Then Mid(MatrizCompo(B2), 34, 4) = cate
                            If AlvoEve = "H" And Trim(Mid(MatrizCompo(B2), 2, 2)) = "MO" Then Mid(MatrizCompo(B2), 34, 4) = cate
                            If AlvoEve = "P" And Trim(Mid(MatrizCompo(B2), 2, 9)) = "MOD000350" Then Mid(MatrizCompo(B2), 34, 4) = cate
                        Next
                    Next
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Codes of 12 characters are read from EmopCom and 13-character codes from file 2. Any other
    ''' length, or a code failing EhCodEmop, leaves only sentinels.
    ''' </summary>
    Sub EncheMatrizCompoEmop(ByVal C)
        Dim linhaw As String
        Dim i As Integer, Ini As Integer, fim As Integer, contq As Integer

        For contq = 1 To UBound(MatrizCompo)
            MatrizCompo(contq) = "ZZZZZZZZZZZZZZZZZZZZ"
        Next

        contq = 0

        If EhCodEmop(C) Then
            If Len(C) = 12 Then
                Ini = 1
                fim = UBound(EmopCom)
                ' The 15-character key C + "001" is matched against columns 2-16. The search then
                ' runs as in the SCO routine, including the four-pass give-up.
                If C + "001" = Mid(EmopCom(1), 2, 15) Then
                    i = 1
                Else
                    If C + "001" = Mid(EmopCom(UBound(EmopCom)), 2, 15) Then
                        i = UBound(EmopCom)
                    Else
                        Do
                            i = (Ini + fim) / 2
                            If C + "001" = Mid(EmopCom(i), 2, 15) Then
                                Exit Do
                            End If
                            If C + "001" > Mid(EmopCom(i), 2, 15) Then
                                Ini = i
                            End If
                            If C + "001" < Mid(EmopCom(i), 2, 15) Then
                                fim = i
                            End If
                            If fim - Ini <= 2 Then contq = contq + 1
                            If contq >= 4 Then
                                Exit Sub
                            End If
                        Loop
                    End If

                End If

                If Len(C) = 12 Then
                    contq = 0
                    Do
                        linhaw = EmopCom(i)
                        If Mid(linhaw, 2, 12) <> C Then Exit Do
                        contq = contq + 1
                        If contq > UBound(MatrizCompo) Then ReDim Preserve MatrizCompo(contq)
                        ' Fields are concatenated so the 5-character code lands in columns 2-6,
                        ' quantity in 17-31 and the six category characters in 34-39. These match
                        ' the column positions the SCO routine writes.
                        MatrizCompo(contq) = TipoElemEmop(Trim(Mid(linhaw, 17, 5))) + Mid(linhaw, 17, 5) + Space(10) + Mid(linhaw, 22, 15) + Space(2) + Mid(linhaw, 37, 6) + Space(44)
                        i = i + 1
                        If i > UBound(EmopCom) Then Exit Do

                    Loop
                End If
                ' The whole array, sentinel slots included, is sorted as text, so the type letter
                ' in column 1 decides the order first.
                Array.Sort(Of String)(MatrizCompo)
                Exit Sub
            End If
            If Len(C) = 13 Then
                AbreArquivosEmop13a()
                Ini = 1
                ' File 2 holds fixed 70-byte records, so LOF(2)/70 is the record count. FileGet
                ' with record number i reads the i-th record, and True keeps the string at 70
                ' characters.
                fim = LOF(2) / 70
                linhaw = Space(70)
                FileGet(2, linhaw, 1, True)
                ' Here the key is 16 characters, compared with columns 2-17 of the record.
                If C + "001" = Mid(linhaw, 2, 16) Then
                    i = 1
                Else

                    FileGet(2, linhaw, LOF(2) / 70, True)

                    If C + "001" = Mid(linhaw, 2, 16) Then
                        i = LOF(2) / 70
                    Else
                        Do
                            i = (Ini + fim) / 2
                            FileGet(2, linhaw, i, True)
                            If C + "001" = Mid(linhaw, 2, 16) Then
                                Exit Do
                            End If
                            If C + "001" > Mid(linhaw, 2, 16) Then
                                Ini = i
                            End If
                            If C + "001" < Mid(linhaw, 2, 16) Then
                                fim = i
                            End If
                            If fim - Ini <= 2 Then contq = contq + 1
                            If contq >= 4 Then
                                Exit Sub
                            End If
                        Loop
                    End If

                End If
                contq = 0
                Do
                    linhaw = Space(70)
                    FileGet(2, linhaw, i, True)

                    ' Reading stops at the first record whose columns 2-14 differ from C, or after
                    ' the last record.
                    If Mid(linhaw, 2, 13) <> C Then Exit Do
                    contq = contq + 1
                    If contq > UBound(MatrizCompo) Then ReDim Preserve MatrizCompo(contq)
                    MatrizCompo(contq) = Space(100)
                    ' Source fields are trimmed and written at the same columns as in-memory
                    ' entries, so both sources yield one layout.
                    Mid(MatrizCompo(contq), 1, 1) = TipoElemEmop(Trim(Mid(linhaw, 18, 10)))
                    Mid(MatrizCompo(contq), 2, 15) = Mid(linhaw, 18, 10)
                    Mid(MatrizCompo(contq), 17, 17) = Trim(Mid(linhaw, 28, 20))
                    Mid(MatrizCompo(contq), 34, 17) = Trim(Mid(linhaw, 48, 10))
                    i = i + 1
                    If i > LOF(2) / 70 Then Exit Do

                Loop
                Array.Sort(Of String)(MatrizCompo)
                Exit Sub
            Else
                Exit Sub
            End If
        End If

    End Sub
End Module
