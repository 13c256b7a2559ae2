' Looks up prices by code in fixed-width text records and checks code formats. Records come from
' random-access files (channels 1, 3 and 10) or from the arrays RioPrixElem and RioPrixServ. Each
' search compares a fixed column slice of each record with the code and returns the trimmed price
' slice, or "n/enc" when it gives up. Channel 3, and channel 1 for 13-character service codes, are
' read without being opened here, so the caller must open them first. MesbaseE (month as MMYY) and
' Diretorio pick the per-month files, and AchaPrixServ may rewrite MesbaseE.
Partial Module Module1

    ''' <summary>
    ''' Carries a month string between calls of AchaPrixServ, which both fills it and copies it back
    ''' into MesbaseE.
    ''' </summary>
    Private MesbaseE12a As String

    Function AchaPrixElemEmop(c)
        Dim c1, compemop As String
        Dim AchouPrice As Boolean
        Dim p As Integer
        Dim contad As Integer, SalvaNumReg As Integer
        Dim NumReg As Long
        Dim p_inicio As Integer

 ' Swaps MMYY into YYMM so months compare as numbers: "0812" becomes "1208" and "1110" becomes
 ' "1011".
 SalvaNumReg = Val(Mid$(MesbaseE, 3, 2) & Mid$(MesbaseE, 1, 2))
 If SalvaNumReg >= 1208 Then
    AchouPrice = False : p_inicio = 1
    ' Records are 310 bytes long. From 1208 on, the search is a linear scan from record 1, and the
    ' first record whose trimmed columns 2-11 equal c wins.
    NumReg = LOF(3) / 310
    For p = p_inicio To NumReg
      c1 = Space(310)
      FileGet(3, c1, p, True)
      If Trim$(Mid$(c1, 2, 10)) = c Then
       AchaPrixElemEmop = Trim$(Mid$(c1, 275, 15))
       AchouPrice = True
       Exit For
      End If
    Next
    If AchouPrice = False Then
     AchaPrixElemEmop = "n/enc"
    End If
 Else
    ' Earlier months use a per-month file of 30-byte records. Channel 10 is closed first so that
    ' it can be reopened on this file.
    compemop = Diretorio & "\EMEL" & MesbaseE & ".DCX"
    FileClose(10)
    FileOpen(10, compemop, OpenMode.Random, OpenAccess.Default, , 30)
    NumReg = LOF(10) / 30
    p_inicio = 1
    c1 = Space(30)
    ' The first and last records are checked directly because the bisection below only probes
    ' midpoints.
    FileGet(10, c1, p_inicio, True)
    If Mid(c1, 2, 5) = c Then
      AchaPrixElemEmop = Trim$(Mid$(c1, 7, 22))
      FileClose(10)
    Else
      FileGet(10, c1, NumReg, True)
      If Mid(c1, 2, 5) = c Then
       AchaPrixElemEmop = Trim$(Mid$(c1, 7, 22))
       FileClose(10)
       GoTo AchadoElemento
      End If

      contad = 0
      ' Bisection assumes records sorted ascending by the string in columns 2-6. The bounds move
      ' onto the midpoint, not past it, so the loop ends only on a match or after four passes with
      ' a range narrower than 2.
      Do
       ' The Double quotient is rounded when stored: (1+10)/2 = 5.5 gives record 6, and (1+4)/2 =
       ' 2.5 gives record 2.
       SalvaNumReg = (p_inicio + NumReg) / 2
       FileGet(10, c1, SalvaNumReg, True)
       If Mid$(c1, 2, 5) = c Then
        Exit Do
       ElseIf Mid$(c1, 2, 5) > c Then
        NumReg = SalvaNumReg
       ElseIf Mid(c1, 2, 5) < c Then
        p_inicio = SalvaNumReg
       End If
       If NumReg - p_inicio < 2 Then
        contad = contad + 1
        If contad = 4 Then Exit Do
       End If
      Loop
      If contad = 4 Then
       AchaPrixElemEmop = "n/enc"
       FileClose(10)
       GoTo AchadoElemento
      End If
      ' Reaching here means Exit Do fired on a match, so c1 still holds the matching record.
      AchaPrixElemEmop = Trim$(Mid$(c1, 7, 22))

      FileClose(10)
    End If
 End If
AchadoElemento:
 Exit Function
End Function

 
 ''' <summary>
 ''' Does the same bisection over RioPrixElem instead of a file, with the key in columns 2-10 and
 ''' the price in columns 11-27. It starts at index 1, so element 0 is never examined.
 ''' </summary>
 Function AchaPrixElemSCO(C)
Dim p_inicio As Integer
Dim contad As Integer
Dim SalvaNumReg As Integer, NumRegSco As Long

  p_inicio = 1
  NumRegSco = UBound(RioPrixElem)

  If Mid$(RioPrixElem(p_inicio), 2, 9) = C Then
   AchaPrixElemSCO = Trim$(Mid$(RioPrixElem(p_inicio), 11, 17))
   Exit Function
  ElseIf Mid$(RioPrixElem(NumRegSco), 2, 9) = C Then
   AchaPrixElemSCO = Trim$(Mid$(RioPrixElem(NumRegSco), 11, 17))
   Exit Function
  Else
   contad = 0
   Do
    SalvaNumReg = (p_inicio + NumRegSco) / 2
    If Mid$(RioPrixElem(SalvaNumReg), 2, 9) = C Then
     Exit Do
    ElseIf Mid$(RioPrixElem(SalvaNumReg), 2, 9) > C Then
     NumRegSco = SalvaNumReg
    ElseIf Mid(RioPrixElem(SalvaNumReg), 2, 9) < C Then
     p_inicio = SalvaNumReg
    End If
    If NumRegSco - p_inicio < 2 Then
     contad = contad + 1
     If contad = 4 Then Exit Do
    End If
   Loop
   If contad = 4 Then
    AchaPrixElemSCO = "n/enc"
   Else
    AchaPrixElemSCO = Trim$(Mid$(RioPrixElem(SalvaNumReg), 11, 17))
   End If
  End If
End Function

''' <summary>
''' Chooses the source by the code's length. Length 13 with "-" at position 12 reads 350-byte
''' records on channel 1, length 12 reads a per-month file of 30-byte records, and length 10
''' searches RioPrixServ. Any other code leaves the result unassigned.
''' </summary>
Function AchaPrixServ(c)
Dim p_inicio, P_fim As Long
Dim contad As Integer
Dim c1, compemop As String
Dim NumReg As Long
Dim SalvaNumReg As Integer

 If Len(c) = 13 And Mid(c, 12, 1) = "-" Then
     Dim P_ini As Long
     P_ini = 1
     P_fim = LOF(1) / 350
     c1 = Space(350)
     FileGet(1, c1, 1, True)
    If Mid(c1, 2, 13) = c Then
     AchaPrixServ = Trim$(Mid$(c1, 276, 15))
        Else
      FileGet(1, c1, LOF(1) / 350, True)
      If Mid$(c1, 2, 13) = c Then
       AchaPrixServ = Trim$(Mid$(c1, 276, 15))
        Else
        ' A match returns from inside the loop, so the loop only ends through the four-pass limit.
        Do
         SalvaNumReg = (P_ini + P_fim) / 2
         FileGet(1, c1, SalvaNumReg, True)
         If Mid(c1, 2, 13) = c Then
          AchaPrixServ = Trim$(Mid$(c1, 276, 15))
          Exit Function
         ElseIf Mid(c1, 2, 13) > c Then
          P_fim = SalvaNumReg
         ElseIf Mid(c1, 2, 13) < c Then
          P_ini = SalvaNumReg
         End If
         If P_fim - P_ini < 2 Then
          contad = contad + 1
          If contad = 4 Then Exit Do
         End If

        Loop
        If contad = 4 Then
         AchaPrixServ = "n/enc"
         Exit Function
        Else
               End If
            End If
          End If
      Exit Function
 ElseIf Len(c) = 12 Then             'inicia manipulação para achar preço em Emop
   ' MesbaseE12a only keeps a month before 1208. From 1208 on, the service file is named after
   ' that saved month, and MesbaseE is overwritten with it.
   If Val(Mid$(MesbaseE, 3, 2) & Mid$(MesbaseE, 1, 2)) < 1208 Then
      MesbaseE12a = MesbaseE
   End If
   If Val(Mid$(MesbaseE, 3, 2) & Mid$(MesbaseE, 1, 2)) >= 1208 Then
      MesbaseE = MesbaseE12a
   End If

   compemop = Diretorio & "\EMOP" & MesbaseE & ".dcx"
   ' If the month file is missing, the code falls back to emop1110.dcx. MesbaseE then becomes
   ' "1110" through Right 8 ("1110.dcx") followed by Left 4.
   If Dir(compemop) = "" Then
      c1 = "Arquivos EMOP referentes ao mês " & MesbaseE & " estão ausentes ou corrompidos. Prossiga com mês 11/2010."""
      MsgBox(c1)
      compemop = Diretorio & "\emop1110.dcx"
      MesbaseE = Right(compemop, 8)
      MesbaseE = Left(MesbaseE, 4)
   End If

        FileClose(1)
   FileOpen(1, compemop, OpenMode.Random,,, 30)
   If LOF(1) = 0 Then
    MsgBox(c1)
    TrocaSistema("F")
   End If
   ' In the 30-byte records the key is in columns 2-13 and the price in columns 14-30.
   NumReg = LOF(1) / 30
   c1 = Space(30)
   FileGet(1, c1, 1, True)
   If Mid(c1, 2, 12) = c Then
    AchaPrixServ = Trim(Mid$(c1, 14, 17))
    FileClose(1)
    Exit Function
   End If

   FileGet(1, c1, LOF(1) / 30, True)
   If Mid$(c1, 2, 12) = c Then
    AchaPrixServ = Trim$(Mid$(c1, 14, 17))
    FileClose(1)
    Exit Function
   End If

   p_inicio = 1
   Do
    SalvaNumReg = (p_inicio + NumReg) / 2
    FileGet(1, c1, SalvaNumReg, True)

    If Mid(c1, 2, 12) = c Then
     Exit Do
    ElseIf Mid(c1, 2, 12) > c Then
     NumReg = SalvaNumReg
    ElseIf Mid(c1, 2, 12) < c Then
     p_inicio = SalvaNumReg
    End If

    If NumReg - p_inicio < 2 Then
     contad = contad + 1
     If contad = 4 Then Exit Do
    End If

   Loop
   If contad = 4 Then
    AchaPrixServ = "n/enc"
    FileClose(1)
    Exit Function
   End If
   AchaPrixServ = Trim$(Mid$(c1, 14, 17))
   FileClose(1)
  Exit Function
 ElseIf Len(c) = 10 Then
   ' In the array branch the key is in columns 2-11 and the price in columns 12-28, searched the
   ' same way as in AchaPrixElemSCO.
   p_inicio = 1

   P_fim = UBound(RioPrixServ)
   contad = 0
   If Mid$(RioPrixServ(1), 2, 10) = c Then
    AchaPrixServ = Trim$(Mid$(RioPrixServ(1), 12, 17))
    Exit Function
   ElseIf Mid$(RioPrixServ(P_fim), 2, 10) = c Then
     AchaPrixServ = Trim$(Mid$(RioPrixServ(P_fim), 12, 17))
     Exit Function
   Else
    Do
     SalvaNumReg = (p_inicio + P_fim) / 2
     If Mid$(RioPrixServ(SalvaNumReg), 2, 10) = c Then
      Exit Do
     ElseIf Mid$(RioPrixServ(SalvaNumReg), 2, 10) > c Then
      P_fim = SalvaNumReg
     ElseIf Mid$(RioPrixServ(SalvaNumReg), 2, 10) < c Then
      p_inicio = SalvaNumReg
     End If

     If P_fim - p_inicio < 2 Then
      contad = contad + 1
      If contad = 4 Then Exit Do
     End If

    Loop
    If contad = 4 Then
     AchaPrixServ = "n/enc"
    Else
     AchaPrixServ = Trim$(Mid$(RioPrixServ(SalvaNumReg), 12, 17))
    End If
   End If
 End If
 Exit Function
End Function

''' <summary>
''' Accepts only 12- or 13-character codes after trimming, with dots at positions 3 and 7 and "-"
''' just before the last character. Every empty branch leaves the result False.
''' </summary>
Function EhCodEmop(C As Object) As Boolean
' Example of a valid 12-character code: "12.345.678-9".
C = Trim$(C)
EhCodEmop = False
If Len(C) < 12 Then                                          'codigo abaixo de 12 dígitos? : Não é código válido
ElseIf Len(C) > 13 Then
ElseIf Mid(C, 3, 1) <> "." Then
ElseIf Mid(C, 7, 1) <> "." Then          'codigo não tem ponto nas 3a e 7a posiçoes? : Não é código válido
ElseIf Len(C) = 12 And Mid(C, 11, 1) <> "-" Then
ElseIf Len(C) = 13 And Mid(C, 12, 1) <> "-" Then
Else
   EhCodEmop = True                                            '"E um codigo Emop"
End If
End Function

''' <summary>
''' Accepts exactly 13 characters laid out as two leading characters, a space, then dots at
''' positions 6 and 9.
''' </summary>
Function EhCodSCO(c)
     ' Val of letters is also 0, so "AB 12.34.5678" passes as well as "00 12.34.5678".
     c = Trim$(c)
     EhCodSCO = False
 If Len(c) <> 13 Then
 ElseIf Mid$(c, 3, 1) <> " " Then
 ElseIf Mid$(c, 6, 1) <> "." Then
 ElseIf Mid$(c, 9, 1) <> "." Then
 ElseIf Val(Left$(c, 2)) <> 0 Then
 Else
    EhCodSCO = True
 End If
End Function

''' <summary>
''' Requires a nonzero numeric value and digits only. "000" fails the first check, while "12a"
''' passes Val (12) and fails the character scan.
''' </summary>
Function EhCodSINAPI(c) 'Rev. 4.0.0 (04/03/2011)
 Dim Pos As Integer
     c = Trim$(c)
     EhCodSINAPI = False
 If Val(c) = 0 Then Exit Function               '1o controle: Não numérico. Não é código SINAPI
 
 For Pos = 1 To Len(c)                           '2o controle: Há algum caractere não numérico no código informado? Não é código SINAPI
    If Asc(Mid$(c, Pos, 1)) < 48 Or Asc(Mid$(c, Pos, 1)) > 57 Then
       Exit Function
    End If
 Next

EhCodSINAPI = True
End Function

End Module
