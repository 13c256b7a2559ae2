' Stand-in for Microsoft Excel, a host program this machine lacks. CreateObject("Excel.Application")
' makes this class (ProgId below). It keeps the cells the program writes and, when Visible becomes
' True, writes each sheet of each workbook as tab-separated text to PastaN.txt in the current folder,
' N the first number not yet taken. It computes no formulas.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly livros As New List(Of Workbook)
        Private celulaAtiva As Range
        Private visivel As Boolean

        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property Selection As Object

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                ' With no workbook added this indexes -1 and throws, whereas Excel's
                ' ActiveWorkbook gives Nothing.
                Return livros(livros.Count - 1)
            End Get
        End Property

        Friend Function NovoLivro() As Workbook
            Dim livro As New Workbook(Me)
            livros.Add(livro)
            celulaAtiva = Nothing
            Return livro
        End Function

        Public Function Range(ByVal endereco As String) As Range
            Return ActiveWorkbook.Sheets(1).Range(endereco)
        End Function

        Public ReadOnly Property Cells As Range
            Get
                ' Excel's Cells is every cell of the sheet; here it is one range at row 0, column
                ' 0, so its Value is a single stored entry.
                Return New Range(ActiveWorkbook.Sheets(1), 0, 0)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                If celulaAtiva Is Nothing Then celulaAtiva = Range("A1")
                Return celulaAtiva
            End Get
        End Property

        Friend Sub Seleciona(ByVal r As Range)
            Selection = r
            If r.Row > 0 Then celulaAtiva = r
        End Sub

        Public Property Visible As Boolean
            Get
                Return visivel
            End Get
            Set(ByVal value As Boolean)
                visivel = value
                If value Then
                    For Each livro In livros
                        For Each folha In livro.Sheets.Folhas
                            Dim n As Integer = 1
                            Do While File.Exists("Pasta" & n & ".txt")
                                n += 1
                            Loop
                            File.WriteAllText("Pasta" & n & ".txt", folha.Texto())
                        Next
                    Next
                End If
            End Set
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public Function Add() As Workbook
            Return app.NovoLivro()
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Sheets As Sheets

        Friend Sub New(ByVal app As Application)
            Sheets = New Sheets(app)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly app As Application
        Friend ReadOnly Folhas As New List(Of Worksheet)

        Friend Sub New(ByVal app As Application)
            Me.app = app
            Folhas.Add(New Worksheet(app))
        End Sub

        Default Public ReadOnly Property Item(ByVal indice As Object) As Worksheet
            Get
                ' An index past the last sheet adds blank sheets up to it here, where Excel raises
                ' a subscript-out-of-range error.
                Do While Folhas.Count < CInt(indice)
                    Folhas.Add(New Worksheet(app))
                Loop
                Return Folhas(CInt(indice) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly App As Application
        Friend ReadOnly Celulas As New Dictionary(Of Long, Object)
        Friend ReadOnly Negritos As New HashSet(Of Long)

        Friend Sub New(ByVal app As Application)
            Me.App = app
        End Sub

        ' Address such as "B12": letters give the column, digits the row.
        Public Function Range(ByVal endereco As String) As Range
            Dim coluna As Integer = 0, i As Integer = 0
            endereco = endereco.Trim().ToUpperInvariant()
            Do While i < endereco.Length AndAlso Char.IsLetter(endereco(i))
                coluna = coluna * 26 + AscW(endereco(i)) - 64
                i += 1
            Loop
            ' Only a single-cell address parses: "A1:B2" or "A:A" fails in CInt, where Excel
            ' accepts both.
            Return New Range(Me, CInt(endereco.Substring(i)), coluna)
        End Function

        Friend Function Texto() As String
            Dim linhas As Integer = 0, colunas As Integer = 0
            For Each chave In Celulas.Keys
                linhas = Math.Max(linhas, CInt(chave \ 100000))
                colunas = Math.Max(colunas, CInt(chave Mod 100000))
            Next
            Dim saida As New System.Text.StringBuilder
            For r = 1 To linhas
                Dim campos As New List(Of String)
                For c = 1 To colunas
                    Dim v As Object = Nothing
                    Celulas.TryGetValue(CLng(r) * 100000 + c, v)
                    campos.Add(If(v Is Nothing, "", v.ToString()))
                Next
                saida.Append(String.Join(vbTab, campos)).Append(vbLf)
            Next
            Return saida.ToString()
        End Function
    End Class

    Public Class Range
        Private ReadOnly folha As Worksheet
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Friend Sub New(ByVal folha As Worksheet, ByVal linha As Integer, ByVal coluna As Integer)
            Me.folha = folha
            Row = linha
            Column = coluna
        End Sub

        Private ReadOnly Property Chave As Long
            Get
                Return CLng(Row) * 100000 + Column
            End Get
        End Property

        Public Sub [Select]()
            folha.App.Seleciona(Me)
        End Sub

        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                folha.Celulas.TryGetValue(Chave, v)
                Return v
            End Get
            Set(ByVal v As Object)
                folha.Celulas(Chave) = v
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(folha, Chave)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly folha As Worksheet
        Private ReadOnly chave As Long

        Friend Sub New(ByVal folha As Worksheet, ByVal chave As Long)
            Me.folha = folha
            Me.chave = chave
        End Sub

        Public Property Bold As Object
            Get
                Return folha.Negritos.Contains(chave)
            End Get
            Set(ByVal value As Object)
                If CBool(value) Then folha.Negritos.Add(chave) Else folha.Negritos.Remove(chave)
            End Set
        End Property
    End Class
End Namespace
