' Test helpers: each test works on its own temporary copy of dados/ and a fresh FRMserv shown on it.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Apoio

    ' Copies dados/ into a new temporary folder and makes it the current folder.
    Function CopiaDados() As String
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(raiz, "dados"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim pasta As String = Path.Combine(Path.GetTempPath(), "tormeno-" & Path.GetRandomFileName())
        Directory.CreateDirectory(pasta)
        For Each arquivo In Directory.GetFiles(Path.Combine(raiz, "dados"))
            File.Copy(arquivo, Path.Combine(pasta, Path.GetFileName(arquivo)))
        Next
        ChDir(pasta)
        Return pasta
    End Function

    ' A fresh FRMserv, loaded (Form1_Load) on a fresh copy of dados/ with no session file.
    Function Abre() As FRMserv
        CopiaDados()
        Tormeno.My.MyProject.Forms.FRMserv = Nothing
        Tormeno.My.MyProject.Forms.FRMwords = Nothing
        Sistema = ""
        ReDim MatrizSel(5)
        ReDim MatrizPlan(5)
        Dim f As FRMserv = Tormeno.My.MyProject.Forms.FRMserv
        f.Show()
        Return f
    End Function

    ' Picks a month in the list that Button28 ("mês base") fills.
    Sub EscolheMes(ByVal f As FRMserv, ByVal mes As String)
        Clica(f, "Button28_Click")
        Assert.Contains(mes, f.ListBox1.Items.Cast(Of Object).Select(Function(i) CStr(i)))
        f.ListBox1.SelectedItem = mes
    End Sub

    ' Runs a private event handler of a form as its control's event would.
    Sub Clica(ByVal form As Object, ByVal metodo As String, Optional ByVal e As EventArgs = Nothing)
        form.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public) _
            .Invoke(form, New Object() {form, If(e, EventArgs.Empty)})
    End Sub

    ' The first row of a grid whose cell col holds texto, or -1.
    Function Linha(ByVal grade As DataGridView, ByVal col As Integer, ByVal texto As String) As Integer
        For Each r As DataGridViewRow In grade.Rows
            If Trim(r.Cells(col).Value) = texto Then Return r.Index
        Next
        Return -1
    End Function

    ' The composed price that the composition grid shows.
    Function Composto(ByVal f As FRMserv) As String
        Return f.DataGridView3.Rows(Linha(f.DataGridView3, 6, "COMPOSTO")).Cells(7).Value
    End Function

    ' The adopted price that the composition grid shows.
    Function Adotado(ByVal f As FRMserv) As String
        Return Trim(f.DataGridView3.Rows(Linha(f.DataGridView3, 6, "ADOTADO")).Cells(7).Value)
    End Function

    ' Runs acao while the message and input boxes it opens are answered as a user would: OK on a
    ' message box, the next text typed and OK on an input box.
    Sub Responde(ByVal acao As Action, ParamArray textos() As String)
        Dim fila As New Queue(Of String)(textos)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each caixa In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
                                       For Each texto In caixa.Controls.OfType(Of TextBox)()
                                           texto.Text = fila.Dequeue()
                                       Next
                                       caixa.DialogResult = DialogResult.OK
                                   Next
                               End Sub
            t.Start()
            acao()
        End Using
    End Sub

    ' The rows of the PastaN.txt that the Excel stand-in wrote in the current folder, without the
    ' empty cells that pad each row to the sheet's width.
    Function Pasta(ByVal n As Integer) As String()
        Return File.ReadAllText("Pasta" & n & ".txt").TrimEnd(vbLf).Split(vbLf).Select(Function(l) l.TrimEnd(vbTab)).ToArray()
    End Function
End Module
