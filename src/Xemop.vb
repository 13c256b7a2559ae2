''' <summary>
''' Edits a file of fixed 300-character item records, showing one record at a time in five text
''' boxes. The field RX holds the current record number, and every handler shares it: the navigation
''' buttons move it and reload through CarregaX, the new-item button points it past the end, saving
''' writes the boxes to that slot, and deletion flags that record in place. Each read or write opens
''' channel 1, does one get or put, then closes it.
''' </summary>
Public Class Xemop
    Dim ArqX As String
    Dim RX As Integer
    Private Sub Xemop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Characters 1-6 of Today keep "dd/mm/" and 9-10 keep the last two year digits, so
        ' "05/03/2024" becomes "05/03/24". This assumes a dd/mm/yyyy date format.
        If TextBox5.Text = "" Then TextBox5.Text = Mid(Today, 1, 6) & Mid(Today, 9, 2)
        ArqX = Diretorio & "\Xemop.dcx"
        RX = 1
        CarregaX()
    End Sub
    Sub CarregaX()
        Dim Sx As String

        ' The buffer is 300 characters so that FileGet fills exactly one record.
        Sx = Space(300)
        ' When there is no file, nothing is loaded and the boxes keep what they already show.
        If Dir(ArqX) = "" Then

        Else
            If FileLen(ArqX) = 0 Then
                Exit Sub
            Else
                FileClose(1)
                FileOpen(1, ArqX, OpenMode.Random, , , 300)
                FileGet(1, Sx, RX, True)
                ' Column 1 is the deletion flag. A record marked "*" is shown as deleted instead
                ' of showing its fields.
                If Mid(Sx, 1, 1) <> "*" Then
                    TextBox1.Text = Mid(Sx, 2, 12)
                    TextBox2.Text = Mid(Sx, 14, 200)
                    TextBox3.Text = Mid(Sx, 214, 10)
                    TextBox4.Text = Mid(Sx, 224, 15)
                    TextBox5.Text = Mid(Sx, 239, 8)
                End If
                If Mid(Sx, 1, 1) = "*" Then
                    TextBox1.Text = ""
                    TextBox2.Text = "item excluido"
                    TextBox3.Text = ""
                    TextBox4.Text = ""
                    TextBox5.Text = ""
                End If

                FileClose(1)
            End If
        End If
    End Sub
    Sub Grava()
        Dim Ma As String
        Dim cod, descricao, unid, preco, DataItem As String
        Dim L As Integer
        cod = Trim(TextBox1.Text)
        descricao = Trim(TextBox2.Text)
        unid = Trim(TextBox3.Text)
        preco = Trim(TextBox4.Text)
        DataItem = Trim(TextBox5.Text)

        If cod = "" Or descricao = "" Or unid = "" Or preco = "" Or DataItem = "" Then
            MsgBox("dados incompletos")
            Exit Sub
        End If

        If PadraoEmop(cod) = False Then
            MsgBox("Código fora do padrão Emop.Use nn.nnn.nnn-n sendo ultimo digito maior que 4")
            ' Any failed check clears the form through ItemNovo, so the typed values are lost and
            ' nothing is written.
            ItemNovo()
            Exit Sub
        End If
        ' The twelfth character is the digit after the hyphen, and values 0-4 are refused.
        If XVal(Mid(cod, 12, 1)) < 5 Then
            MsgBox("Último algarismo do código deve ser maior que 4")
            ItemNovo()
            Exit Sub
        End If

        If Len(descricao) > 200 Then
            Ma = "Descrição não pode exceder 200 carateres." & _
            "Sua descrição tem " & Len(descricao) & " caracteres"
            MsgBox(Ma)
            ItemNovo()
            Exit Sub
        End If

        ' The price is stored exactly as typed, so any comma is rejected.
        For L = 1 To Len(preco)
            If Mid(preco, L, 1) = "," Then
                MsgBox("preço: Use PONTO no lugar da VIRGULA")
                ItemNovo()
                Exit Sub
            End If
        Next L
        ' Only the shape of the date is checked: 8 characters with slashes at positions 3 and 6.
        If Len(DataItem) <> 8 Or Mid(DataItem, 3, 1) <> "/" Or Mid(DataItem, 6, 1) <> "/" Then
            MsgBox("Data fora do padrão. Use dd/mm/aa")
            ItemNovo()
            Exit Sub
        End If

        FileClose(1)
        FileOpen(1, ArqX, OpenMode.Random, , , 300)

        ' The layout is code 2-13, description 14-213, unit 214-223, price 224-238 and date
        ' 239-246. Mid assignment truncates each value to its field width. Column 1 stays a space,
        ' so saving over a deleted record clears its flag.
        Ma = Space(300)
        Mid(Ma, 2, 12) = cod
        Mid(Ma, 14, 200) = descricao
        Mid(Ma, 214, 10) = unid
        Mid(Ma, 224, 15) = preco
        Mid(Ma, 239, 8) = DataItem

        ' If RX is one past the last record, this write adds a new record to the file.
        FilePut(1, Ma, RX, True)
        FileClose(1)


    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call Grava()
        MsgBox("Para incorporar o item ao catálogo é necessário re-iniciar o Obrelix")
    End Sub
    ''' <summary>
    ''' Only the length and the positions of the dots and the hyphen are checked, not that the other
    ''' characters are digits.
    ''' </summary>
    Function PadraoEmop(ByVal c) As Boolean
        PadraoEmop = True
        If Len(c) <> 12 Then PadraoEmop = False
        If Mid(c, 3, 1) <> "." Then PadraoEmop = False
        If Mid(c, 7, 1) <> "." Then PadraoEmop = False
        If Mid(c, 11, 1) <> "-" Then PadraoEmop = False
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FRMserv.Show()
        Me.Visible = False
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Record numbers start at 1, so this stops at the first record.
        RX = RX - 1
        If RX = 0 Then RX = 1
        CarregaX()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If Dir(ArqX) = "" Then Exit Sub
        RX = RX + 1

        ' FileLen divided by 300 is the record count, so a 900-byte file keeps RX at 3 at most.
        If RX > FileLen(ArqX) / 300 Then RX = FileLen(ArqX) / 300
        CarregaX()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The next save writes a new record after the last one of the file.
        If Dir(ArqX) <> "" Then RX = FileLen(ArqX) / 300 + 1
        ItemNovo()

    End Sub
    Sub ItemNovo()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = Mid(Today, 1, 6) & Mid(Today, 9, 2)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim Sx As String

        Sx = Space(300)
        If Dir(ArqX) = "" Then

        Else
            If FileLen(ArqX) = 0 Then
                Exit Sub
            Else
                FileClose(1)
                FileOpen(1, ArqX, OpenMode.Random, , , 300)
                FileGet(1, Sx, RX, True)
                ' The record keeps its slot, so record numbers do not shift. The form is not
                ' reloaded here.
                Mid(Sx, 1, 1) = "*"
                FilePut(1, Sx, RX, True)
                FileClose(1)
            End If
        End If
    End Sub

End Class
