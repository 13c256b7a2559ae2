' Handles budgets and item selections: budget files are read into and written from MatrizPlan as
' fixed 990-character random-access records, record 1 the header and items from record 2, while
' selections go through MatrizSel as 20-character records counted in RSel. Screen and array are
' kept in step by calling recompoeMatrizPlan before a save or BDI change and EncheGridPlan after a
' load, so DataGridView4 follows MatrizPlan. Export to Excel goes through the shared xl and xlw
' objects and the row counter Kultima, which each writer advances so blocks stack downward.
' Closing the form is cancelled and handed to SaiDoObrelix.
Partial Public Class FRMserv

    Friend WithEvents Button52 As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Button53 As System.Windows.Forms.Button
    Friend WithEvents Button54 As System.Windows.Forms.Button
    Friend WithEvents Button55 As System.Windows.Forms.Button
    Friend WithEvents Button56 As System.Windows.Forms.Button
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents Button58 As System.Windows.Forms.Button
    Friend WithEvents Button59 As System.Windows.Forms.Button
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Button57 As System.Windows.Forms.Button
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents Button63 As System.Windows.Forms.Button
    Friend WithEvents Button66 As System.Windows.Forms.Button
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents Button62 As System.Windows.Forms.Button
    Friend WithEvents Button61 As System.Windows.Forms.Button
    Friend WithEvents Button60 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Button67 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button64 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button65 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Protected Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents Button68 As System.Windows.Forms.Button
    Friend WithEvents Button69 As System.Windows.Forms.Button
    Friend WithEvents ListBox6 As System.Windows.Forms.ListBox
    Friend WithEvents item As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button70 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    Private Sub FRMserv_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling first keeps this window open, so closing is left entirely to SaiDoObrelix.
        ' Without this line the window would close by itself, apart from that routine.
        e.Cancel = True
        SaiDoObrelix()

    End Sub

    Private Sub FRMserv_Leave(sender As Object, e As EventArgs) Handles Me.Leave

    End Sub
    ''' <summary>
    ''' Writes the composition now in DataGridView3 below row Kultima: a heading row with code,
    ''' description and unit, then every grid row with its eight cells. Kultima is left on the last
    ''' row plus a blank one, so the next composition stacks under this one.
    ''' </summary>
    Private Sub PassaCompoParaExcel()
        Dim k As Integer
        ' Kultima is moved past the blank row the previous block left before anything is written,
        ' so that blank row stays as a separator and nothing is overwritten.
        Kultima = Kultima + 1
        xlw.Range("A" & Kultima).Value = TextBox14.Text
        xlw.Range("B" & Kultima).Value = TextBox16.Text
        xlw.Range("C" & Kultima).Value = TextBox15.Text
        For Each linha As DataGridViewRow In DataGridView3.Rows
            ' The grid's new-row placeholder holds no data and is skipped, so it adds no empty
            ' line to the sheet.
            If linha.IsNewRow Then Continue For
            Kultima = Kultima + 1
            For k = 0 To 7
                ' Chr(65 + k) turns cell index 0..7 into columns A..H; with Kultima 20 on entry
                ' and two data rows, the heading lands on 21, the rows on 22 and 23, and Kultima
                ' ends at 24.
                xlw.Range(Chr(65 + k) & Kultima).Value = linha.Cells(k).Value
            Next
        Next
        Kultima = Kultima + 1
    End Sub

    ''' <summary>
    ''' The budget in one sheet: header fields, a column title row, each line as the grid shows it,
    ''' subtotal and total with BDI. With ComComposicoes the composition of each catalogued line
    ''' follows below, stacked as Button52_Click does it.
    ''' </summary>
    Private Sub PlanNoExcel(ByVal ComComposicoes As Boolean)
        Dim k, n As Integer
        Dim cabecalho() As String = {TextBox21.Text, TextBox22.Text, TextBox23.Text, TextBox24.Text, TextBox25.Text,
            "mês base " & TextBox17.Text, "BDI " & Label4.Text & " %"}
        Dim titulos() As String = {"item", "código", "descrição", "unid", "preço unit", "quant", "total"}
        ' Late-bound COM automation starts a new Excel instance and adds a blank workbook; xlw is
        ' its first sheet, where every later write goes.
        xl = CreateObject("Excel.Application")
        xl.Workbooks.Add()
        xlw = xl.ActiveWorkbook.Sheets(1)
        For k = 0 To 6
            ' One pass fills both blocks: the seven header fields down column A in rows 1 to 7,
            ' and the seven titles across row 9 from A9 to G9, leaving row 8 empty.
            xlw.Range("A" & k + 1).Value = cabecalho(k)
            xlw.Range(Chr(65 + k) & 9).Value = titulos(k)
        Next
        ' Kultima starts on the title row, so the first budget line lands on row 10.
        Kultima = 9
        ' Grid row n - 2 is the one EncheGridPlan made for line n, up to the first blank line.
        For n = 2 To UBound(MatrizPlan)
            ' A blank record ends the list, so lines stored after a gap are not exported.
            If Trim(MatrizPlan(n)) = "" Then Exit For
            Kultima = Kultima + 1
            For k = 0 To 6
                xlw.Range(Chr(65 + k) & Kultima).Value = DataGridView4.Rows(n - 2).Cells(k).Value
            Next
        Next
        ' Subtotal and total sit below one blank row; with three lines Kultima is 12, so they go
        ' to F14:G14 and F15:G15, and Kultima becomes 16 for the compositions.
        xlw.Range("F" & Kultima + 2).Value = "subtotal"
        xlw.Range("G" & Kultima + 2).Value = TextBox18.Text
        xlw.Range("F" & Kultima + 3).Value = "total com BDI"
        xlw.Range("G" & Kultima + 3).Value = TextBox20.Text
        Kultima = Kultima + 4
        If ComComposicoes Then
            For n = 2 To UBound(MatrizPlan)
                If Trim(MatrizPlan(n)) = "" Then Exit For
                ' The 15 characters from position 17 of each record, trimmed, are what
                ' CompoParaExcel receives for that line.
                Call CompoParaExcel(Trim(Mid(MatrizPlan(n), 17, 15)))
            Next
        End If
        ' Excel is shown only after all writes, then both references are dropped so the workbook
        ' is left open in Excel for the user.
        xl.Visible = True
        xlw = Nothing : xl = Nothing
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Button53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button53.Click
        Dim I As Integer
        ' Record 2 is the first budget line and MatrizSel(1) the first selected item; if either
        ' holds text, the user must confirm before going on.
        If Trim(MatrizPlan(2)) <> "" Or Trim(MatrizSel(1)) <> "" Then
            If MsgBox("Orçamento/seleção de itens aberto(s). Abre novo orçamento sem gravar ?", vbYesNo) = vbNo Then Exit Sub
        End If
        For I = 1 To UBound(MatrizPlan)
            ' Every record, header included, is reset to 990 spaces, the fixed width
            ' GravaOrcamento writes.
            MatrizPlan(I) = Space(990)
        Next
        TextBox21.Text = ""
        TextBox22.Text = ""
        TextBox23.Text = ""
        TextBox24.Text = ""
        TextBox25.Text = ""
        TextBox17.Text = Format(Today, "MM/yy")
        ' BDI starts at 0 and the grid keeps a single row, matching the cleared records.
        Label4.Text = "0"
        DataGridView4.RowCount = 1
        TextBox18.Text = ""
        TextBox20.Text = ""
    End Sub

    Private Sub Button54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button54.Click
        OpenFileDialog1.Filter = "orçamentos (*.orc)|*.orc"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        LeOrcamento(OpenFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Reads a budget file of 990-character records, record 1 the header, into MatrizPlan.
    ''' </summary>
    Friend Sub LeOrcamento(ByVal arquivo As String)
        Dim I, nf As Integer, t As String
        ' Clearing first means a file shorter than the array leaves no lines from the previous
        ' budget.
        For I = 1 To UBound(MatrizPlan)
            MatrizPlan(I) = Space(990)
        Next
        nf = FreeFile()
        FileOpen(nf, arquivo, OpenMode.Random, , , 990)
        t = Space(990)
        ' The record count is the file length over 990; a 2970-byte file yields records 1 to 3.
        For I = 1 To LOF(nf) / 990
            ' When the file holds more records than the array, the array grows one slot at a time,
            ' keeping what was already read.
            If I > UBound(MatrizPlan) Then ReDim Preserve MatrizPlan(I)
            ' t is preset to 990 spaces and read as a fixed-length string, so each record arrives
            ' at full width.
            FileGet(nf, t, I, True)
            MatrizPlan(I) = t
        Next
        FileClose(nf)
        ' The grid is rebuilt from the new records only once all of them are in.
        EncheGridPlan()
    End Sub

    Private Sub Button55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button55.Click
        ' Screen values are written back into MatrizPlan before the dialog, so the file gets what
        ' is shown.
        recompoeMatrizPlan()
        SaveFileDialog1.Filter = "orçamentos (*.orc)|*.orc"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        GravaOrcamento(SaveFileDialog1.FileName)
    End Sub

    Friend Sub GravaOrcamento(ByVal arquivo As String)
        Dim I, nf As Integer, t As String
        ' Random-mode writes do not shorten an existing file, so it is deleted first; otherwise a
        ' shorter budget would keep the old file's trailing records.
        If Dir(arquivo) <> "" Then Kill(arquivo)
        nf = FreeFile()
        FileOpen(nf, arquivo, OpenMode.Random, , , 990)
        For I = 1 To UBound(MatrizPlan)
            t = Space(990)
            ' The Mid statement copies into a fixed 990-space buffer: a shorter record is padded
            ' with spaces, a longer one cut at 990.
            Mid(t, 1, 990) = MatrizPlan(I)
            FilePut(nf, t, I, True)
        Next
        FileClose(nf)
    End Sub

    Private Sub Button56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button56.Click
        Xemop.Show()
    End Sub

    Private Sub Button60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button60.Click
        OpenFileDialog1.Filter = "seleções (*.sel)|*.sel"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        LeSelecao(OpenFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Reads a selection file of 20-character records (code 1-15, month 16-20) into MatrizSel.
    ''' </summary>
    Friend Sub LeSelecao(ByVal arquivo As String)
        Dim I, nf As Integer, t As String
        ' Old selections are emptied so none survive from a longer earlier file.
        For I = 1 To UBound(MatrizSel)
            MatrizSel(I) = ""
        Next
        nf = FreeFile()
        FileOpen(nf, arquivo, OpenMode.Random, , , 20)
        ' RSel keeps the count for the rest of the form; a 200-byte file holds 10 selections.
        RSel = LOF(nf) / 20
        t = Space(20)
        For I = 1 To RSel
            If I > UBound(MatrizSel) Then ReDim Preserve MatrizSel(I)
            FileGet(nf, t, I, True)
            MatrizSel(I) = t
        Next
        FileClose(nf)
        Button7.Visible = True
        Button8.Visible = True
        Label1.Visible = True
        ' Str puts a leading space before a positive number, which Trim removes, giving for
        ' instance "10 itens selecionados" on both labels.
        Label1.Text = Trim(Str(RSel)) & " itens selecionados"
        Label2.Visible = True
        Label2.Text = Trim(Str(RSel)) & " itens selecionados"
    End Sub

    Private Sub Button61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button61.Click
        SaveFileDialog1.Filter = "seleções (*.sel)|*.sel"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        GravaSelecao(SaveFileDialog1.FileName)
    End Sub

    Friend Sub GravaSelecao(ByVal arquivo As String)
        Dim I, n, nf As Integer, t As String
        ' Deleted first for the same reason as in GravaOrcamento: random writes do not truncate.
        If Dir(arquivo) <> "" Then Kill(arquivo)
        nf = FreeFile()
        FileOpen(nf, arquivo, OpenMode.Random, , , 20)
        For I = 1 To UBound(MatrizSel)
            ' Blank entries are skipped and n numbers only the kept ones, so the file is
            ' compacted; with entries 1 and 3 filled and 2 blank, they become records 1 and 2.
            If Trim(MatrizSel(I)) <> "" Then
                n = n + 1
                t = Space(20)
                Mid(t, 1, 20) = MatrizSel(I)
                FilePut(nf, t, n, True)
            End If
        Next
        FileClose(nf)
    End Sub

    Private Sub Button65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button65.Click
        ' The current BDI is offered as the default answer.
        Dim bdi As String = InputBox("BDI (%) :", "altera BDI", Label4.Text)
        ' InputBox returns an empty string on Cancel as well as on empty input; both leave the BDI
        ' unchanged.
        If bdi = "" Then Exit Sub
        AlteraBDI(bdi)
    End Sub

    ''' <summary>
    ''' Label4 shows the new BDI, the header record keeps it and the grid shows the new total.
    ''' </summary>
    Friend Sub AlteraBDI(ByVal bdi As String)
        Label4.Text = bdi
        ' This must run after Label4 changes, so the header record takes the new BDI, and before
        ' EncheGridPlan, which draws the grid from those records.
        recompoeMatrizPlan()
        EncheGridPlan()
    End Sub
End Class
