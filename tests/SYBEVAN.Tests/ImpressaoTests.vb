Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The print jobs: the maintenance grid (preview, then print) and the SQL editor's query tab,
''' each through the form's own buttons, the print dialog answered with its OK button. They need
''' the default printer of this machine (the CUPS PDF printer .ci/run adds); a job has reached it
''' when CUPS lists it as completed, and the PDF it left in ~/PDF holds the page's text.
''' </summary>
Public Class ImpressaoTests
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-impressao-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Estado As New EstadoDoPrograma(ComIdiomas:=True)

    Public Sub New()
        EstadoDoPrograma.NovosDados(Pasta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Estado.Dispose()
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The ids of the jobs CUPS has completed.</summary>
    Private Shared Function Concluidos() As HashSet(Of String)
        Dim Info As New ProcessStartInfo("lpstat", "-W completed -o") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Processo As Process = Process.Start(Info)
            Dim Saida As String = Processo.StandardOutput.ReadToEnd()
            Processo.WaitForExit()
            Return New HashSet(Of String)(Saida.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split(" "c)(0)))
        End Using
    End Function

    ''' <summary>
    ''' Runs corpo with each new modal window answered by its OK button; when a new job completes,
    ''' the text (pdftotext, Debian's poppler-utils) of the PDF it left in ~/PDF, else Nothing.
    ''' </summary>
    Private Shared Function Imprime(corpo As Action) As String
        Dim Pdfs As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim Antes = Concluidos()
        Dim PdfsAntes As String() = If(Directory.Exists(Pdfs), Directory.GetFiles(Pdfs), {})
        Dim Vistos As New HashSet(Of Form)
        Using Relogio As New Timer With {.Interval = 50}
            AddHandler Relogio.Tick, Sub()
                                         For Each Janela In Application.OpenForms.Cast(Of Form).ToList()
                                             If Pronta(Janela) AndAlso Vistos.Add(Janela) Then
                                                 If Janela.AcceptButton IsNot Nothing Then Janela.AcceptButton.PerformClick() Else Janela.DialogResult = DialogResult.OK
                                             End If
                                         Next
                                     End Sub
            Relogio.Start()
            corpo()
        End Using
        Dim Limite As DateTime = DateTime.Now.AddSeconds(15)
        Do
            If Concluidos().Except(Antes).Any() Then
                Dim Pdf As String = Directory.GetFiles(Pdfs).Except(PdfsAntes).Single()
                Using Processo As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Dim Texto As String = Processo.StandardOutput.ReadToEnd()
                    Processo.WaitForExit()
                    Return Texto
                End Using
            End If
            Threading.Thread.Sleep(200)
        Loop While DateTime.Now < Limite
        Return Nothing
    End Function

    Private Shared Sub Clicar(Formulario As Object, Nome As String, Optional Argumentos As EventArgs = Nothing)
        Formulario.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Formulario, New Object() {Formulario, If(Argumentos, EventArgs.Empty)})
    End Sub

    <Fact>
    Public Sub ManutencaoPrevisualizaEImprimeAGrade()
        Assert.True(bancodedados.SalvarGrupos(New Form(), "Servidores", "novo"))
        Using Manutencao As New FrmManutencaoConexoes()
            Manutencao.Show()
            Clicar(Manutencao, "BtnPrevisualizar_Click")
            Assert.True(Manutencao.PainelImpressora.Visible)
            Dim Texto As String = Imprime(Sub() Clicar(Manutencao, "BtnImprimir_Click"))
            ' The page holds the header, the rows and the footer.
            For Each Parte In {("SYBEVAN - " & Manutencao.LblNomeGrupo.Text).Trim(), "Servidores", "Página #1"}
                Assert.Contains(Parte, Texto)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EditorSqlImprimeAConsulta()
        Using Editor As New FrmEditorSQL()
            Editor.Show()
            Editor.BtnQueryNovo.PerformClick()
            Dim Texto As FastColoredTextBoxNS.FastColoredTextBox = FuncoesSQL.RecursiveFindControl(Editor.ControleTabSQL, "TxtQuery" & Editor.BtnFecharAbaAtiva.Tag)
            Texto.Text = "SELECT 1 AS impresso;"
            Dim Impresso As String = Imprime(Sub() Editor.BtnQueryImprimir.PerformClick())
            ' The page holds the title as its header, the SQL and the footer.
            For Each Parte In {TraduzirXML.LerArquivoXML(SYBEVAN.Idiomas._IdiomaPadrao, "geral", "10033"), "SELECT 1 AS impresso;", "Página"}
                Assert.Contains(Parte, Impresso)
            Next
        End Using
    End Sub
End Class
