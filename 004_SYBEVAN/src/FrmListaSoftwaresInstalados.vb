Option Compare Text

Imports Microsoft.Win32

Public Class FrmListaSoftwaresInstalados

    Public Structure AppInfo

        ''' <summary>
        ''' Name of the Application
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Publicador
        ''' </summary>
        Public Publicado As String
        ''' <summary>
        ''' Instalado
        ''' </summary>
        Public Instalado As String
        ''' <summary>
        ''' Versão
        ''' </summary>
        Public Versao As String
        ''' <summary>
        ''' Pasta de desinstalação
        ''' </summary>
        Public UnInstallPath As String
        ''' <summary>
        ''' Parametros de desinstalacao silenciosa
        ''' </summary>
        Public SilentUnInstallPath As String

    End Structure

    ''' <summary>
    ''' Reads each subkey under the machine-wide Uninstall key. A value the subkey lacks is left as
    ''' Nothing. A registry without that key (Mono's, with nothing installed) gives an empty list.
    ''' </summary>
    Public Function GetInstalledApps() As List(Of AppInfo)

        Dim regpath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"

        Dim appList As New List(Of AppInfo)

        For Each subKeyName As String In If(Registry.LocalMachine.OpenSubKey(regpath)?.GetSubKeyNames(), {})

            appList.Add(New AppInfo() With {
                        .Name = Registry.LocalMachine.OpenSubKey(regpath & subKeyName & "\").GetValue("DisplayName"),
                        .UnInstallPath = Registry.LocalMachine.OpenSubKey(regpath & subKeyName & "\").GetValue("UninstallString"),
                        .Publicado = Registry.LocalMachine.OpenSubKey(regpath & subKeyName & "\").GetValue("Publisher"),
                        .Instalado = Registry.LocalMachine.OpenSubKey(regpath & subKeyName & "\").GetValue("InstallDate"),
                        .Versao = Registry.LocalMachine.OpenSubKey(regpath & subKeyName & "\").GetValue("DisplayVersion")
                    })

        Next

        Return appList

    End Function

    Private Sub FrmListaSoftwaresInstalados_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        For Each item As AppInfo In GetInstalledApps()

            ' Under Option Compare Text a Nothing name equals "", so entries without DisplayName
            ' or UninstallString are skipped.
            If Not item.UnInstallPath Is Nothing AndAlso item.Name <> "" Then

                Dim lvList = New ListViewItem With {.Text = item.Name}

                ' Sub-items must follow the designer's column order: version, publisher, install
                ' date, then the zero-width uninstall column.
                lvList.SubItems.Add(item.Versao)
                lvList.SubItems.Add(item.Publicado)
                Dim instDate As String = item.Instalado

                If instDate <> "" Then
                    ' The registry holds InstallDate as yyyyMMdd, and this rearranges it to
                    ' dd/MM/yyyy. Mid returns a shorter or empty piece for a short value instead
                    ' of failing.
                    lvList.SubItems.Add(Mid(item.Instalado, 7, 2) & "/" & Mid(item.Instalado, 5, 2) & "/" & Mid(item.Instalado, 1, 4))
                Else
                    lvList.SubItems.Add("")
                End If

                ' Quotes around the command path are removed for display only.
                lvList.SubItems.Add(item.UnInstallPath.Replace("""", ""))
                lvList.SubItems.Add(item.SilentUnInstallPath)

                ListView1.Items.Add(lvList)

            End If

        Next

    End Sub

End Class
