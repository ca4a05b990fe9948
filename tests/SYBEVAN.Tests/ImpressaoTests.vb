Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The print jobs: the maintenance grid (preview, then print) and the SQL editor's query tab,
''' each through the form's own buttons, the print dialog answered with its OK button. They need
''' the default printer of this machine (the CUPS PDF printer .ci/run adds); a job has reached it
''' when CUPS lists it as completed.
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

    ''' <summary>Runs corpo with each new modal window answered by its OK button; true when a new job completes.</summary>
    Private Shared Function Imprime(corpo As Action) As Boolean
        Dim Antes = Concluidos()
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
            If Concluidos().Except(Antes).Any() Then Return True
            Threading.Thread.Sleep(200)
        Loop While DateTime.Now < Limite
        Return False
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
            Assert.True(Imprime(Sub() Clicar(Manutencao, "BtnImprimir_Click")))
        End Using
    End Sub

    <Fact>
    Public Sub EditorSqlImprimeAConsulta()
        Using Editor As New FrmEditorSQL()
            Editor.Show()
            Editor.BtnQueryNovo.PerformClick()
            Dim Texto As FastColoredTextBoxNS.FastColoredTextBox = FuncoesSQL.RecursiveFindControl(Editor.ControleTabSQL, "TxtQuery" & Editor.BtnFecharAbaAtiva.Tag)
            Texto.Text = "SELECT 1;"
            Assert.True(Imprime(Sub() Editor.BtnQueryImprimir.PerformClick()))
        End Using
    End Sub
End Class
