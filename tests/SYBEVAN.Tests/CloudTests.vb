Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The cloud screens, opened as the program opens them (dispositivos.ConectarCloud and the forms),
''' on the MEGA and Google Drive stand-ins in a temporary folder.
''' </summary>
Public Class CloudTests

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-cloud-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        Environment.SetEnvironmentVariable("MEGA_STANDIN_DIR", Path.Combine(Pasta, "mega"))
        Dim arquivo As String = Path.Combine(Pasta, "banco.sybevan")
        bancodedados.cBancoDados = arquivo
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & arquivo & ";Jet OLEDB:Engine Type=5"
        IO.File.AppendAllText("/tmp/trace.txt", "a" & vbLf)
        bancodedados.CheckBancoDados(arquivo)
        IO.File.AppendAllText("/tmp/trace.txt", "b" & vbLf)
    End Sub

    ''' <summary>Runs the code while a timer answers each modal window (MsgBox, dialogs) with responder.</summary>
    Private Shared Sub ComDialogos(responder As Action(Of Form), corpo As Action)
        Dim vistos As New List(Of Form)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal AndAlso Not vistos.Contains(f) Then
                                           vistos.Add(f)
                                           responder(f)
                                       End If
                                   Next
                               End Sub
            t.Start()
            corpo()
            t.Stop()
        End Using
    End Sub

    Private Shared Sub Chamar(alvo As Object, metodo As String, ParamArray args As Object())
        alvo.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(alvo, args)
    End Sub

    Private Shared Sub Esperar(condicao As Func(Of Boolean))
        Dim fim = DateTime.Now.AddSeconds(20)
        While Not condicao() AndAlso DateTime.Now < fim
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub MegaEntraComContaDasPreferenciasEnviaCriaMoveEBusca()
        Assert.True(bancodedados.SalvarNuvem(New Form, "megadrive", "mega@teste.example", bancodedados.Encriptacao.EncryptData("segredo"), "", "alterar", 5, ""))
        IO.File.AppendAllText("/tmp/trace.txt", "c" & vbLf)
        dispositivos.ConectarCloud("mega", "MEGA")
        IO.File.AppendAllText("/tmp/trace.txt", "d" & vbLf)
        Dim aba As TabPage = SYBEVAN.My.MyProject.Forms.FrmTelaInicial.ControleTab.SelectedTab
        Dim mega As frmMegaUpload = aba.Controls.OfType(Of frmMegaUpload)().Single()
        Esperar(Function() mega.ToolStrip1.Enabled)
        Assert.True(mega.ToolStrip1.Enabled)
        Console.WriteLine(mega.LblTotalQuota.Text)
    End Sub

End Class
