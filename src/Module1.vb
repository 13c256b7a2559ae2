' Loads fixed-width price catalogues (EMOP and SINAPI) into module-wide string arrays, turns
' catalogue number text into Double, and adds catalogued services to the budget lines in
' MatrizPlan. Each record stays one padded string, and fields are cut out by column with Mid. The
' columns the loaders write must therefore match the ones AchaServico and IncluiItemNaPlan read.
' The loaders need Diretorio, MesbaseS and Sistema set before they run, and each closes file
' number 1 before reusing it.
Option Explicit On
Partial Module Module1
    Public Demo As Boolean
    Const MAX_PATH As Integer = 260
    Public Ch, Ch2, Diretorio, Codigo As String
    Public ConfigVirgula As Boolean ' True para Pt-br, False para inglês
    Public Sistema, MesbaseE, MesbaseF, MesbaseS As String
    ''' <summary>
    ''' Budget lines of 990 characters each; IncluiItemNaPlan fills rows from index 2 upward and
    ''' grows the array past its last index when needed.
    ''' </summary>
    Public MatrizPlan(5)
    Public Recalc As Boolean, MatrizSel(5) As String
    Public MatrizCompo(1000), MatrizNaoReduzidos(1, 8) As String
    ' Matriz 0 compos nao reduzidos cod    matriz 1 unid
    Public EmopSER(1000), EmopEle(1000), EmopCom(1000) As String
    Public EmopPrixServ(1000), EmopPrixElem(1000) As String
    Public RioSer(1000), RioEle(1000), RioCom(1000)
    Public RioPrixServ(1000), RioPrixElem(1000)
    ''' <summary>
    ''' SnpServIndx keys are built by CarregaSinapi from SnpServ codes plus record numbers, so they
    ''' must be rebuilt whenever SnpServ is reloaded.
    ''' </summary>
    Public SnpServ(1000), SnpInsu(1000), SnpServIndx(1000)
    Public RE, RF, RS As Long, Kultima As Integer
    Public CurvaABC As Boolean, Nplan As Integer
    Public MudouCelula As Boolean, RSel As Integer
    Public GridElemE, GridElemF, GridElemS As Boolean
    Public NomeCliente As String ' nome do orçamentista
    ''' <summary>
    ''' Win32 GetVolumeInformationA; the two text buffers must be preallocated by the caller, as
    ''' fSerialNumber does with MAX_PATH spaces.
    ''' </summary>
    Private Declare Function apiGetVolumeInformation Lib "kernel32" _
            Alias "GetVolumeInformationA" ( _
            ByVal lpRootPathName As String, _
            ByVal lpVolumeNameBuffer As String, _
            ByVal nVolumeNameSize As Long, _
            ByVal lpVolumeSerialNumber As Long, _
            ByVal lpMaximumComponentLength As Long, _
            ByVal lpFileSystemFlags As Long, _
            ByVal lpFileSystemNameBuffer As String, _
            ByVal nFileSystemNameSize As Long) As Long

    ''' <summary>
    ''' Cleans catalogue number text and returns it, so the string is converted to Double on return;
    ''' blank text or text starting with a character above "9" gives 0.
    ''' </summary>
    Public Function XVal(ByVal a) As Double ' traduz valores dos catalogos
        Dim POSICAO As Integer
        If a = Nothing Then Return (0)
        If Trim(a) = "" Then Return (0)
        ' Character code 57 is "9", so a leading letter makes the value 0, while a leading space,
        ' sign or dot passes.
        If Asc(Left(a, 1)) > 57 Then Return (0)
        ' In Pt-br mode every dot becomes a comma before conversion; for example "12.50" becomes
        ' "12,50".
        If ConfigVirgula Then
            For POSICAO = 1 To Len(a)
                If Mid(a, POSICAO, 1) = "." Then
                    Mid(a, POSICAO, 1) = ","
                End If
            Next
        End If

        ' Drops a trailing character code 26 left at the end of a catalogue field.
        If Asc(Right(a, 1)) = 26 Then a = Left(a, Len(a) - 1)
        If Trim(a) = "" Then a = "0"
        a = Trim(a)
        If Right(a, 1) = "e" Then a = Left(a, Len(a) - 1)
        If Mid(a, 1, 1) = "." Then a = "0" + a
        ' Trailing zeros after "0." are cut one at a time; "0.500" becomes "0.5", and "0.0" stops
        ' at "0." because the dot is not a zero.
        If Mid(a, 1, 2) = "0." Then
            Do
                If Right(a, 1) = "0" Then
                    a = Left(a, Len(a) - 1)
                End If
                If Right(a, 1) <> "0" Then Exit Do
            Loop
        End If
        a = Trim(a)
        Return (a)
    End Function
    ''' <summary>
    ''' Asks Windows for the volume information of the given root path and formats the serial number
    ''' as hex text split by a dash.
    ''' </summary>
    Public Function fSerialNumber(ByVal strDriveLetter As String) As String
        Dim lngVolumeSerialNo As Long
        Dim lngMaxComponentLen As Long
        Dim lngFileSystemFlags As Long
        Dim lpVolumeNameBuffer As String
        Dim lpFileSystemNameBuffer As String
        Dim r As Long
        lpVolumeNameBuffer = Space(MAX_PATH)
        lpFileSystemNameBuffer = Space(MAX_PATH)
        r = apiGetVolumeInformation(strDriveLetter, lpVolumeNameBuffer, _
            Len(lpVolumeNameBuffer), lngVolumeSerialNo, lngMaxComponentLen, _
            lngFileSystemFlags, lpFileSystemNameBuffer, Len(lpFileSystemNameBuffer))
        fSerialNumber = Trim(Hex(lngVolumeSerialNo))
        fSerialNumber = Str(8 - Len(fSerialNumber)) + fSerialNumber
        ' Keeps the first four and last four characters of the text built above, joined by "-".
        fSerialNumber = Left(fSerialNumber, 4) + "-" + Right(fSerialNumber, 4)
    End Function

    ''' <summary>
    ''' Shifts each character code by an amount set by its 1-based position: mode "C" adds, mode "D"
    ''' subtracts the same amounts, so D undoes C.
    ''' </summary>
    Public Function Codifica(ByVal a As String, ByVal modo As String) As String
        Dim c, j As Integer
        Dim b As String
        If modo = "C" Then
            b = ""
            For j = 1 To Len(a)
                ' Positions divisible by 2 take +8 even when also divisible by 3, because that
                ' test runs later; others divisible by 3 take +3 and the rest +5. For example "AB"
                ' becomes "FJ" (65+5, 66+8).
                If j / 3 = Int(j / 3) Then c = Asc(Mid(a, j, 1)) + 3
                If j / 2 = Int(j / 2) Then c = Asc(Mid(a, j, 1)) + 8
                If j / 3 <> Int(j / 3) And j / 2 <> Int(j / 2) Then c = Asc(Mid(a, j, 1)) + 5
                ' Codes past 255 wrap to the bottom, so 253+5 = 258 becomes 2; decoding adds 256
                ' back when the result is negative.
                If c > 255 Then c = c - 255 - 1
                b = b + Chr(c)
            Next
        End If
        If modo = "D" Then
            b = ""
            For j = 1 To Len(a)
                If j / 3 = Int(j / 3) Then c = Asc(Mid(a, j, 1)) - 3
                If j / 2 = Int(j / 2) Then c = Asc(Mid(a, j, 1)) - 8
                If j / 3 <> Int(j / 3) And j / 2 <> Int(j / 2) Then c = Asc(Mid(a, j, 1)) - 5
                If c < 0 Then c = c + 255 + 1
                b = b + Chr(c)
            Next
        End If
        Return (b)
    End Function
    ''' <summary>
    ''' Reads the SINAPI service and input catalogues for month MesbaseS as 400-byte records; if
    ''' either file is missing it switches to system "E" and returns without loading.
    ''' </summary>
    Public Sub CarregaSinapi()
        Dim Casref As Integer, t As String
        Dim arq As String, arqinsu As String, msg As String
        arq = Diretorio + "\SnpSERv" + MesbaseS + ".dcx"
        arqinsu = Diretorio + "\SnpInsu" + MesbaseS + ".dcx"
        If Dir(arq, FileAttribute.Normal) = "" Or Dir(arqinsu, FileAttribute.Normal) = "" Then
            msg = "Não foram encontrados arquivos do sistema SINAPI , mês base " + Mid(MesbaseS, 1, 2) + "/" + Mid(MesbaseS, 3, 4)
            msg = msg + ". Impossível prosseguir."
            MsgBox(msg)
            TrocaSistema("E")
            Exit Sub
        End If
        FileClose(1)
        FileOpen(1, arq, OpenMode.Random, , , 400)
        ' Record count is file length over record size; for example 4000 bytes gives 10 records,
        ' stored at indexes 1 to 10 with index 0 left empty.
        Casref = LOF(1) / 400
        ReDim SnpServ(Casref)
        t = Space(400)
        For k As Integer = 1 To Casref
            FileGet(1, t, k, True)
            SnpServ(k) = t
        Next
        FileClose(1)
        FileClose(1)
        FileOpen(1, arqinsu, OpenMode.Random, , , 400)
        Casref = LOF(1) / 400
        ReDim SnpInsu(Casref)
        t = Space(400)
        For k As Integer = 1 To Casref
            FileGet(1, t, k, True)
            SnpInsu(k) = t
        Next
        FileClose(1)
        ' The input list is sorted in place, so its indexes no longer match file record numbers;
        ' Nothing in slot 0 sorts before any string.
        Array.Sort(SnpInsu)
        ReDim SnpServIndx(UBound(SnpServ))
        For k As Integer = 1 To UBound(SnpServ)
            t = SnpServ(k)
            ' Key = space + code from columns 2-16 + ten spaces + record number; for record 7 the
            ' key ends in "7", leading back to SnpServ(7) after sorting.
            t = " " + Mid(t, 2, 15) + Space(10) + Trim(Str(k))
            SnpServIndx(k) = t
        Next
        Array.Sort(SnpServIndx)
    End Sub
    ''' <summary>
    ''' Loads the EMOP service, element and composition catalogues from Diretorio; if any of the
    ''' three checked files is missing it switches to system "F" and returns.
    ''' </summary>
    Public Sub CarregaCatalogosEmop()
        Dim t, t2, ArqReu, arq, arq2, ArqXemop As String, casref, K2, NumRegReu, kk As Long
        arq = Diretorio + "\emopser.dcx"
        arq2 = Diretorio + "\emopele.dcx"
        ArqReu = Diretorio + "\emopreu.dcx"
        If Dir(arq, FileAttribute.Normal) = "" Or Dir(arq2, FileAttribute.Normal) = "" Or Dir(ArqReu, FileAttribute.Normal) = "" Then
            MsgBox("Arquivos do sistema EMOP incompletos ou ausentes. Impossivel prosseguir")
            TrocaSistema("F")
            Exit Sub
        End If
        FileClose(1)
        FileOpen(1, arq, OpenMode.Random, , , 230)
        casref = LOF(1) / 230
        ReDim EmopSER(casref)

        t = Space(230)
        For K2 = 1 To casref
            FileGet(1, t, K2, True)
            EmopSER(K2) = t
        Next
        FileClose(1)
        ' Incluir serviços do usuario ao catalogo 
        Dim nomaxi As Integer
        ArqXemop = Diretorio + "\Xemop.dcx"
        ' Services from Xemop.dcx are appended after the catalogue ones, then the array is cut to
        ' the count actually added and sorted.
        If Dir(ArqXemop, FileAttribute.Normal) <> "" Then
            nomaxi = casref
            FileClose(1)
            FileOpen(1, ArqXemop, OpenMode.Random, , , 300)
            casref = (LOF(1) / 300) + UBound(EmopSER)

            ReDim Preserve EmopSER(casref)

            t2 = Space(300)
            For K2 = 1 To (LOF(1) / 300)
                FileGet(1, t2, K2, True)
                ' Records starting with "*" are skipped; the others have their fields moved to the
                ' 230-byte service layout.
                If Mid(t2, 1, 1) <> "*" Then
                    nomaxi = nomaxi + 1
                    t = Space(230)
                    Mid(t, 2, 6) = Mid(t2, 2, 6)
                    Mid(t, 8, 5) = Mid(t2, 9, 5)
                    Mid(t, 13, 200) = Mid(t2, 14, 200)
                    Mid(t, 213, 10) = Mid(t2, 214, 10)
                    EmopSER(nomaxi) = t
                End If
            Next
            ReDim Preserve EmopSER(nomaxi)
            Array.Sort(EmopSER)
        End If
        ' Sistema is compared case-sensitively: "e" reads 310-byte element records from file
        ' number 3, which must already be open, while "E" reads emopele.dcx and emopreu.dcx.
        If Sistema = "e" Then
            casref = LOF(3) / 310
            ReDim EmopEle(casref)
            t = Space(310)
            For K2 = 1 To casref
                FileGet(3, t, K2, True)
                EmopEle(K2) = Space(310)
                Mid(EmopEle(K2), 2, 5) = Trim(Mid(t, 2, 10))
                Mid(EmopEle(K2), 7, 40) = Trim(Mid(t, 25, 250))
                Mid(EmopEle(K2), 52, 12) = Trim(Mid(t, 12, 13))
            Next
        End If
        If Sistema = "E" Then
            FileClose(1)
            FileOpen(1, arq2, OpenMode.Random, , , 120)
            casref = LOF(1) / 120
            ReDim EmopEle(casref)
            t = Space(120)
            For K2 = 1 To casref
                FileGet(1, t, K2, True)
                EmopEle(K2) = Space(120)
                Mid(EmopEle(K2), 2, 5) = Mid(t, 2, 5)
                Mid(EmopEle(K2), 7, 40) = Mid(t, 7, 40)
                Mid(EmopEle(K2), 47, 5) = Mid(t, 47, 5)
            Next
            FileClose(1)
            FileClose(1)
            FileOpen(1, ArqReu, OpenMode.Random, , , 130)
            NumRegReu = LOF(1) / 130
            ReDim Preserve EmopEle(casref + NumRegReu)
            ' emopreu records go after the emopele ones, counted from 1 by kk.
            For K2 = casref + 1 To casref + NumRegReu
                kk = kk + 1
                FileGet(1, t, kk, True)
                EmopEle(K2) = Space(120)
                Mid(EmopEle(K2), 2, 5) = Mid(t, 2, 5)
                Mid(EmopEle(K2), 7, 36) = Mid(t, 16, 36)
                Mid(EmopEle(K2), 47, 5) = Mid(t, 52, 5)
                ' Characters 7-15 become a dotted code in columns 52-63; for example "123456789"
                ' becomes "12.345.678-9".
                Mid(EmopEle(K2), 52, 12) = Mid(t, 7, 2) + "." +
                       Mid(t, 9, 3) + "." +
                       Mid(t, 12, 3) + "-" +
                       Mid(t, 15, 1)
            Next
        End If
        FileClose(1)
        ' Elements are sorted whichever branch ran; composition records below are kept in file
        ' order.
        Array.Sort(EmopEle)
        FileClose(1)
        FileOpen(1, Diretorio + "\emopcom.dcx", OpenMode.Random, , , 42)
        casref = LOF(1) / 42
        ReDim EmopCom(casref)
        t = Space(42)
        For K2 = 1 To casref
            FileGet(1, t, K2, True)
            EmopCom(K2) = t
        Next
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Finds a service code in its own system, told by its shape as elsewhere, and gives its
    ''' description, unit and price at the system's current month base. False when not found.
    ''' </summary>
    Public Function AchaServico(ByVal codigo As String, ByRef descricao As String, ByRef unidade As String, ByRef preco As String) As Boolean
        Dim k As Integer, t As String
        codigo = Trim(codigo)
        ' Code shape and length pick the source: EMOP codes are tested first, so a code that also
        ' passes the SCO or SINAPI test is read as EMOP.
        If EhCodEmop(codigo) And Len(codigo) = 12 Then
            k = AchaRe(codigo)
            If k <= 0 Then Return False
            descricao = Trim(Mid(EmopSER(k), 13, 200))
            unidade = Trim(Mid(EmopSER(k), 213, 10))
            preco = AchaPrixServ(codigo)
        ElseIf EhCodEmop(codigo) And Len(codigo) = 13 Then
            k = AchaRe(codigo)
            If k <= 0 Then Return False
            t = Space(350)
            ' A 13-character EMOP code is read straight from record k of file number 1, so a file
            ' with 350-byte records must be open there.
            FileGet(1, t, k, True)
            descricao = Trim(Mid(t, 15, 250))
            unidade = Trim(Mid(t, 265, 10))
            preco = Trim(Mid(t, 276, 15))
        ElseIf EhCodSCO(codigo) Then
            k = AchaRF(codigo)
            If k <= 0 Then Return False
            descricao = Trim(Mid(RioSer(k), 12, 1800))
            unidade = Trim(Mid(RioSer(k), 1812, 10))
            ' The SCO price is looked up by the code stored in columns 2-11 of the record, not by
            ' the text typed in.
            preco = AchaPrixServ(Mid(RioSer(k), 2, 10))
        ElseIf EhCodSINAPI(codigo) Then
            k = AchaRS(codigo)
            If k <= 0 Then Return False
            descricao = Trim(Mid(SnpServ(k), 17, 300))
            unidade = Trim(Mid(SnpServ(k), 317, 10))
            preco = Trim(Mid(SnpServ(k), 327, 15))
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds a budget line for codigo after the last filled line of MatrizPlan: code 17-31,
    ''' description 32-931, unit 932-941 and unit price 942-956; item number and quantity stay
    ''' blank for the user.
    ''' </summary>
    Public Sub IncluiItemNaPlan(ByVal codigo As String)
        Dim descricao, unidade, preco As String, n As Integer
        If Not AchaServico(codigo, descricao, unidade, preco) Then
            MsgBox("Código " & codigo & " não encontrado", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Scans down from the top for the last non-blank row; unset rows count as blank, and if
        ' rows 2 and up are all empty the loop ends with n = 1.
        For n = UBound(MatrizPlan) To 2 Step -1
            If Trim(MatrizPlan(n)) <> "" Then Exit For
        Next
        ' With rows 0-5 and rows 2-3 filled, n goes from 3 to 4; with row 5 filled, n becomes 6
        ' and the array grows by one.
        n = n + 1
        If n > UBound(MatrizPlan) Then ReDim Preserve MatrizPlan(n)
        MatrizPlan(n) = Space(990)
        Mid(MatrizPlan(n), 17, 15) = Trim(codigo)
        ' Mid assignment never lengthens the line, so a description longer than 900 characters is
        ' cut and shorter fields keep the padding spaces.
        Mid(MatrizPlan(n), 32, 900) = descricao
        Mid(MatrizPlan(n), 932, 10) = unidade
        Mid(MatrizPlan(n), 942, 15) = preco
    End Sub
End Module
