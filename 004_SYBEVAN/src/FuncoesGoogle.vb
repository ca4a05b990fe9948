' Connects a WinForms app to Google Drive API v3 and shows Drive content in standard controls.
' Autenticar builds an OAuth user credential from client_id.json and caches the token in a
' per-user folder. AbrirServico turns that credential into a DriveService, and every Drive routine
' here takes that service as its first argument, so Autenticar then AbrirServico must run before
' anything else. The listing routines query by parent folder, trash state or name and fill
' ListBox, ListView or TreeView controls. ListView items keep the Drive id in Tag and "folder" or
' "file" in Name, so callers can act on a selected item. Account name, photo and quota go into
' My.Settings, and name lookups pass through EscaparTexto before entering a query.
Imports System.IO
Imports System.Security.Principal
Imports System.Threading
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data
Imports Google.Apis.Services
Imports Google.Apis.Upload
Imports Google.Apis.Util.Store
Imports MimeTypes

''' <summary>
''' Module members are shared project-wide, so forms call these routines without qualification, and
''' the fields below are global state.
''' </summary>
Module FuncoesGoogle

    Public _Foto As String = ""
    Public _Nomeg As String = ""
    ''' <summary>
    ''' Points at the token file kept under the product folder's "credencial" subfolder.
    ''' FileDataStore names a stored TokenResponse as its type name plus "-" plus the key, and
    ''' "user" is the key Autenticar passes.
    ''' </summary>
    Public ArquivoCredencial As String = PastaUserProfile & "\" & Application.ProductName & "\credencial\Google.Apis.Auth.OAuth2.Responses.TokenResponse-user"

#Region "Autenticação"
    ''' <summary>
    ''' Returns True only when the current Windows token is in the built-in Administrators role.
    ''' Under UAC, a non-elevated process of an admin account reports False. An access denial
    ''' returns False without logging, and any other failure is logged and also returns False.
    ''' </summary>
    Public Function AdminUser() As Boolean
        Try
            Dim userIdentity As WindowsIdentity = WindowsIdentity.GetCurrent()
            Dim userPrincipal As WindowsPrincipal = New WindowsPrincipal(userIdentity)
            Dim isAdmin As Boolean = userPrincipal.IsInRole(WindowsBuiltInRole.Administrator)
            Return isAdmin
        Catch uex As UnauthorizedAccessException
            Return False
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Has no Try block, so a missing client_id.json next to the executable or a failed
    ''' authorization reaches the caller as an exception.
    ''' </summary>
    Public Function Autenticar() As UserCredential
        Dim Credentials = Application.StartupPath & "\client_id.json"
        Using Credential As New FileStream(Credentials, FileMode.Open, FileAccess.Read)
            ' Per-user folder named after the product. The token store lives in its "credencial"
            ' subfolder.
            Dim Dir As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\" & Application.ProductName
            Dim DiretorioCredencial As String = Path.Combine(Dir, "credencial")
            ' Runs before the token store exists. If Dir is not there yet, CustomizeFolderIcon
            ' logs the failure and returns, and authentication still goes ahead.
            CustomizeFolderIcon(Dir)
            ' Result blocks the calling thread until a cached token is read from
            ' DiretorioCredencial or the browser consent finishes. The scope is full Drive access,
            ' "user" is the key for the token file, and True tells FileDataStore the folder is an
            ' absolute path.
            Dim Credenciais As UserCredential = GoogleWebAuthorizationBroker.AuthorizeAsync(GoogleClientSecrets.Load(Credential).Secrets, New String() {DriveService.Scope.Drive}, "user", CancellationToken.None, New FileDataStore(DiretorioCredencial, True)).Result
            Return Credenciais
        End Using
    End Function
    ''' <summary>
    ''' On an exception it logs and falls through, so the function returns Nothing and the caller's
    ''' next call on the service fails.
    ''' </summary>
    Public Function AbrirServico(ByVal Credenciais As UserCredential) As DriveService
        Try
            Dim Servico As New DriveService(New BaseClientService.Initializer() With {.HttpClientInitializer = Credenciais})
            Return Servico
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads the account profile and quota into My.Settings and saves them. Any API error
    ''' propagates, because there is no Try, so Ok is returned True only after both queries and the
    ''' save succeed. The Using block disposes the service created here.
    ''' </summary>
    Function AtivarGoogle() As Boolean
        Dim Ok As Boolean = False
        Using DriveAPI = AbrirServico(Autenticar())
            Dim q = DriveAPI.About.Get()
            ' The same About request object is executed twice, once per field set. Fields limits
            ' the response to the user block first and to the quota block second.
            q.Fields = "user"

            Dim info As About = q.Execute()

            My.Settings.gNome = info.User.DisplayName
            My.Settings.gFoto = info.User.PhotoLink
            My.Settings.gEmail = info.User.EmailAddress
            q.Fields = "storageQuota"

            Dim infoQuota As About = q.Execute()

            My.Settings.gEspacoTotal = infoQuota.StorageQuota.Limit
            My.Settings.gEspacoUsado = infoQuota.StorageQuota.Usage
            My.Settings.gEspacoLixeira = infoQuota.StorageQuota.[UsageInDriveTrash]
            ' Free space is derived, not read. Example: Limit 16106127360 and Usage 5368709120
            ' store 10737418240.
            My.Settings.gEspacoDisponivel = infoQuota.StorageQuota.Limit - infoQuota.StorageQuota.Usage
            My.Settings.Save()
            Ok = True
        End Using
        Return Ok
    End Function
#End Region
#Region "Gerenciar Pastas e Arquivos"
    ''' <summary>
    ''' Appends one "Name[Id]" line per non-trashed child of the folder id Origem. Only the single
    ''' page returned by one Execute is read, because no page token is followed. Existing items in
    ''' Lista are kept.
    ''' </summary>
    Public Sub ListarArquivos(ByVal Servico As DriveService, ByRef Lista As ListBox, ByVal Origem As String)
        Lista.Cursor = Cursors.WaitCursor
        Dim request = Servico.Files.List
        request.Fields = "files(id, name, fileExtension, fullFileExtension, mimeType, md5Checksum, modifiedTime, owners, parents,size)"
        request.Q = "'" & Origem & "' in parents and trashed=false"
        Dim Usuario As String = request.QuotaUser
        Dim resultado As FileList = request.Execute
        Dim resultados As IList(Of Google.Apis.Drive.v3.Data.File) = resultado.Files
        If resultados IsNot Nothing AndAlso resultados.Any Then
            For Each arquivo In resultados
                Lista.Items.Add(arquivo.Name & "[" & arquivo.Id & "]")
                Debug.WriteLine(arquivo.Name & "[" & arquivo.Id & "]")
            Next
        End If
        Lista.Cursor = Cursors.Default
    End Sub
    Public Sub DadosDaConta(ByVal Servico As DriveService)

    End Sub
    ''' <summary>
    ''' Refills the ListView with the non-trashed children of folder id Origem. The caller must have
    ''' created groups keyed "Pastas" and "Arquivos" and supplied the ImageList used for file icons.
    ''' </summary>
    Public Sub ListarArquivos2(ByVal Servico As DriveService, ByRef Lista As ListView, ByVal Origem As String, Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList)
        ' With Resume Next, a failing statement is skipped. If Execute fails, resultado stays
        ' Nothing, the Files read is skipped as well, resultados stays Nothing and the list is
        ' left empty after the error is shown.
        On Error Resume Next
        Fomulario.UseWaitCursor = True
        Fomulario.Cursor = Cursors.WaitCursor

        Lista.Items.Clear()
        Dim request = Servico.Files.List
        ' One request of up to 1000 items, with no page token requested, so a folder with more
        ' children shows only the first page.
        request.PageSize = 1000
        request.OrderBy = "folder asc,name asc"
        request.Fields = "files(id, name, fileExtension, fullFileExtension, mimeType, md5Checksum, modifiedTime, owners, parents,size,spaces,thumbnailLink,version,createdTime,webViewLink,iconLink)"
        request.Q = "'" & Origem & "' in parents and trashed=false"
        Dim Usuario As String = request.QuotaUser
        Dim resultado As FileList = request.Execute
        If Err.Number <> 0 Then
            ErrorLogs.Logerrors(Err.GetException())
            MsgBox(Err.Description, vbCritical + vbOKOnly, "Erro")
            Err.Clear()
        End If
        Dim resultados As IList(Of Google.Apis.Drive.v3.Data.File) = resultado.Files
        Dim ListaIcone_ = 6
        If resultados IsNot Nothing AndAlso resultados.Any Then
            Dim item As ListViewItem
            Dim NomeArquivo As String = ""
            Dim Extensao As String = ""
            Dim CountPastas As Integer = 0
            Dim CountArquivos As Integer = 0
            For Each arquivo In resultados

                ' Updated only from items owned by the current user. The settings are not saved
                ' here.
                If arquivo.Owners(0).[Me] = True Then
                    My.Settings.gNome = arquivo.Owners(0).DisplayName
                    My.Settings.gFoto = arquivo.Owners(0).PhotoLink
                End If
                Aguarde.Text = "Lendo " & arquivo.Name & "..."
                ' Drive folders carry the MIME type application/vnd.google-apps.folder, which this
                ' substring test matches.
                If arquivo.MimeType.Contains("folder") Then
                    CountPastas = CountPastas + 1
                    Dim grupo As ListViewGroup = Lista.Groups("Pastas")
                    ListaIcone_ = GetExtensao(ListaIcones, arquivo.Name, arquivo.FileExtension, arquivo.MimeType)
                    ' Folders always use image index 71, whatever GetExtensao returned.
                    item = Lista.Items.Add(arquivo.Name, 71)
                    Extensao = arquivo.FileExtension
                    If IsNothing(Extensao) = True Then
                        item.SubItems.Add("Pasta")
                    Else
                        item.SubItems.Add(Extensao.ToUpper)
                    End If
                    If IsNothing(arquivo.ModifiedTime) Then
                        item.SubItems.Add("")
                    Else
                        ' Mid converts the DateTime to text in the current culture and keeps the
                        ' first 10 characters. In a "dd/MM/yyyy HH:mm:ss" culture that leaves only
                        ' the date part.
                        item.SubItems.Add(Mid(arquivo.ModifiedTime.Value, 1, 10))
                    End If
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(FormataSize(arquivo.Size.Value))
                    End If
                    If IsNothing(arquivo.WebViewLink) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(arquivo.WebViewLink)
                    End If
                    item.ToolTipText = "Pasta: " & arquivo.Name & If(IsNothing(arquivo.Size), "", vbNewLine & "Tamanho: " & FormataSize(arquivo.Size.Value)) & vbNewLine & "Extensão: " & Extensao & vbNewLine & "Data: " & If(IsNothing(arquivo.ModifiedTime), "", Mid(arquivo.ModifiedTime.Value, 1, 10))
                    ' Tag holds the Drive id for later calls such as delete, download or rename,
                    ' and Name marks the item kind so callers can branch on it.
                    item.Tag = arquivo.Id
                    item.Name = "folder"
                    ' If the group key is missing, Groups returns Nothing and the item shows
                    ' ungrouped.
                    item.Group = grupo
                Else
                    CountArquivos = CountArquivos + 1
                    Dim grupo As ListViewGroup = Lista.Groups("Arquivos")
                    ListaIcone_ = GetExtensao(ListaIcones, arquivo.Name, arquivo.FileExtension, arquivo.MimeType)
                    item = Lista.Items.Add(arquivo.Name, ListaIcone_)
                    Extensao = arquivo.FileExtension
                    If IsNothing(Extensao) = True Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(Extensao.ToUpper)
                    End If
                    If IsNothing(arquivo.ModifiedTime) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(Mid(arquivo.ModifiedTime.Value, 1, 10))
                    End If
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(FormataSize(arquivo.Size.Value))
                    End If
                    If IsNothing(arquivo.WebViewLink) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(arquivo.WebViewLink)
                    End If

                    item.ToolTipText = "Arquivo: " & arquivo.Name & If(IsNothing(arquivo.Size), "", vbNewLine & "Tamanho: " & FormataSize(arquivo.Size.Value)) & vbNewLine & "Extensão: " & Extensao & vbNewLine & "Data: " & If(IsNothing(arquivo.ModifiedTime), "", Mid(arquivo.ModifiedTime.Value, 1, 10))
                    item.Tag = arquivo.Id
                    item.Name = "file"
                    item.Group = grupo
                End If

            Next
            ' Replaces the per-item "Lendo ..." progress text with the final counts.
            Aguarde.Text = "Pastas: " & CountPastas & " | Arquivos: " & CountArquivos
        End If
        Fomulario.Cursor = Cursors.Default
        Fomulario.UseWaitCursor = False
    End Sub
    ''' <summary>
    ''' Lists trashed items from the whole Drive, not one folder, with one page of up to 1000. There
    ''' is no error handling, so an API failure propagates to the caller.
    ''' </summary>
    Public Sub Lixeira(ByVal Servico As DriveService, ByRef Lista As ListView, ByRef Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList)
        Fomulario.UseWaitCursor = True
        Fomulario.Cursor = Cursors.WaitCursor
        Lista.Items.Clear()
        Dim request = Servico.Files.List
        request.PageSize = 1000
        request.OrderBy = "folder asc,name asc"
        request.Fields = "files(id, name, fileExtension, fullFileExtension, mimeType, md5Checksum, modifiedTime, owners, parents,size,spaces,thumbnailLink,version,createdTime,webViewLink,iconLink)"
        request.Q = "trashed=true"
        Dim Usuario As String = request.QuotaUser
        Dim resultado As FileList = request.Execute
        Dim resultados As IList(Of Google.Apis.Drive.v3.Data.File) = resultado.Files
        Dim CountPastas As Integer = 0
        Dim CountArquivos As Integer = 0
        Dim ListaIcone_ = 6
        If resultados IsNot Nothing AndAlso resultados.Any Then
            Dim item As ListViewItem
            Dim NomeArquivo As String = ""
            Dim Extensao As String = ""

            For Each arquivo In resultados
                If arquivo.Owners(0).[Me] = True Then
                    My.Settings.gNome = arquivo.Owners(0).DisplayName
                    My.Settings.gFoto = arquivo.Owners(0).PhotoLink
                End If
                Aguarde.Text = "Lendo " & arquivo.Name & "..."
                If arquivo.MimeType.Contains("folder") Then
                    Dim grupo As ListViewGroup = Lista.Groups("Pastas")
                    ' Trashed folders use image index 66, and unlike the other listings they get
                    ' no tooltip.
                    item = Lista.Items.Add(arquivo.Name, 66)
                    Extensao = arquivo.FileExtension
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("Pasta")
                    Else
                        item.SubItems.Add(Extensao.ToUpper)
                    End If
                    ' The full DateTime text is shown here, not the 10-character date used in the
                    ' other listings. This line assumes ModifiedTime has a value.
                    item.SubItems.Add(arquivo.ModifiedTime.Value)
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(FormataSize(arquivo.Size.Value))
                    End If
                    If IsNothing(arquivo.WebViewLink) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(arquivo.WebViewLink)
                    End If

                    item.Tag = arquivo.Id
                    item.Name = "folder"
                    item.Group = grupo
                    CountPastas = CountPastas + 1
                Else
                    Dim grupo As ListViewGroup = Lista.Groups("Arquivos")
                    ListaIcone_ = GetExtensao(ListaIcones, arquivo.Name, arquivo.FileExtension, arquivo.MimeType)
                    item = Lista.Items.Add(arquivo.Name, ListaIcone_)
                    Extensao = arquivo.FileExtension
                    ' The type column stays empty when either the size or the extension is
                    ' missing.
                    If IsNothing(arquivo.Size) OrElse IsNothing(Extensao) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(Extensao.ToUpper)
                    End If
                    item.SubItems.Add(arquivo.ModifiedTime.Value)
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(FormataSize(arquivo.Size.Value))
                    End If
                    If IsNothing(arquivo.WebViewLink) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(arquivo.WebViewLink)
                    End If

                    item.ToolTipText = "Arquivo: " & arquivo.Name & If(IsNothing(arquivo.Size), "", vbNewLine & "Tamanho: " & FormataSize(arquivo.Size.Value)) & vbNewLine & "Extensão: " & Extensao & vbNewLine & "Data: " & If(IsNothing(arquivo.ModifiedTime), "", Mid(arquivo.ModifiedTime.Value, 1, 10))
                    item.Tag = arquivo.Id
                    item.Name = "file"
                    item.Group = grupo
                    CountArquivos = CountArquivos + 1
                End If

            Next
            Aguarde.Text = "Pastas: " & CountPastas & " | Arquivos: " & CountArquivos
        End If
        Fomulario.Cursor = Cursors.Default
        Fomulario.UseWaitCursor = False
    End Sub
    ''' <summary>
    ''' Adds one child node per subfolder of Origem under parentNode, so it loads a single level.
    ''' Callers expand deeper by calling again with a node's Tag as Origem. Non-folder items are
    ''' ignored.
    ''' </summary>
    Public Sub ListarArvore(ByVal Servico As DriveService, ByVal parentNode As TreeNode, ByVal Origem As String, ByRef Fomulario As Form)

        Dim node As TreeNode = Nothing
        Dim parentFileId As String = String.Empty
        Dim Resultados As IList(Of Google.Apis.Drive.v3.Data.File)
        Try
            Dim request = Servico.Files.List
            request.OrderBy = "folder asc,name asc"
            request.Fields = "files(id, name, fileExtension, fullFileExtension, mimeType, md5Checksum, modifiedTime, owners, parents,size)"
            request.Q = "'" & Origem & "' in parents and trashed=false"
            Dim Usuario As String = request.QuotaUser
            Dim resultado As FileList = request.Execute
            Resultados = resultado.Files
            If Resultados IsNot Nothing AndAlso Resultados.Any Then
                Dim dirlist As New List(Of String)
                Dim filelist As New List(Of String)


                For Each arquivo In Resultados
                    If arquivo.MimeType.Contains("folder") Then
                        Dim Pasta As TreeNode = Nothing
                        Dim NomeDoMetodo As String = String.Empty
                        NomeDoMetodo = arquivo.Name
                        Pasta = parentNode.Nodes.Add(NomeDoMetodo)
                        Pasta.Tag = arquivo.Id
                        ' Tag and Name both hold the Drive id, so a node can be found by key
                        ' through Nodes.Find or the Nodes indexer.
                        Pasta.Name = arquivo.Id
                    End If
                Next
            End If
        Catch ex As Exception
            ' Nodes added before a failure stay in the tree.
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Walks every page of non-trashed files in the Drive and appends the names, placing a prompt
    ''' line between pages. The next page is fetched right away and does not wait for input.
    ''' Example: with 250 files and 100 per page, the list gets 100 names, a prompt, 100 names, a
    ''' prompt and 50 names.
    ''' </summary>
    Public Sub ListarArquivosPaginados(ByVal Servico As DriveService, ByVal ArquivosPorPagina As Integer, ByRef Lista As ListBox)

        Dim request = Servico.Files.List
        ' nextPageToken has to be in Fields, or the response never carries the token and the loop
        ' stops after the first page.
        request.Fields = "nextPageToken, files(id, name)"
        request.Q = "trashed=false"
        request.PageSize = ArquivosPorPagina
        Dim resultado As FileList = request.Execute
        Dim resultados As IList(Of Google.Apis.Drive.v3.Data.File) = resultado.Files
        ''Se houverem resultados...
        While resultados IsNot Nothing AndAlso resultados.Any
            'printar os resultados
            For Each arquivo In resultados
                Lista.Items.Add(arquivo.Name)
            Next
            ''Se houver página seguinte...
            If resultado.NextPageToken IsNot Nothing Then

                ' Only shown when another page exists, so no prompt follows the last page.
                Lista.Items.Add("Digite ENTER para ir para a próxima página")

                ''carrega próxima página
                request.PageToken = resultado.NextPageToken
                ' Reuses the same request with PageToken set, so the query, fields and page size
                ' stay the same across pages.
                resultado = request.Execute
                resultados = resultado.Files
            Else
                'sai do loop
                resultados = Nothing
            End If
        End While
    End Sub
    ''' <summary>
    ''' Creates a folder named NomeDiretorio inside the folder id Destino. Drive allows items with
    ''' the same name, so calling twice makes two folders. Errors propagate.
    ''' </summary>
    Public Sub CriarDiretorio(ByVal Servico As DriveService, ByVal NomeDiretorio As String, ByVal Destino As String)
        Dim fileMetadata As New Google.Apis.Drive.v3.Data.File With {.Name = NomeDiretorio, .MimeType = "application/vnd.google-apps.folder", .Parents = New String() {Destino}}
        Dim request = Servico.Files.Create(fileMetadata)
        request.Execute()

    End Sub
    ''' <summary>
    ''' Permanently deletes every item in the user's trash. Returns False after logging on any
    ''' failure.
    ''' </summary>
    Function LimparLixeira(Servico As DriveService) As Boolean
        Try
            Dim request = Servico.Files.EmptyTrash
            request.Execute()
            Return True
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Makes text safe to embed between single quotes in a Drive query. Backslashes are doubled
    ''' before quotes are escaped. If the order were reversed, the backslash added before each quote
    ''' would be doubled too. Example: O'Brien\x becomes O\'Brien\\x. Nothing is returned unchanged.
    ''' </summary>
    Private Function EscaparTexto(ByVal Texto As String) As String
        If Texto Is Nothing Then Return Texto
        Return Texto.Replace("\", "\\").Replace("'", "\'")
    End Function
    ''' <summary>
    ''' Exact name match anywhere in the Drive, not tied to a folder. It can return several ids, and
    ''' it returns an empty array, never Nothing, when there is no match. Only the first page of
    ''' results is read.
    ''' </summary>
    Public Function ProcurarArquivoId(ByVal Servico As DriveService, ByVal Nome As String, Optional ProcurarNaLixeira As Boolean = False) As String()
        'busca arquivo pelo nome
        Dim ListaArquivos As New List(Of String)
        Dim request = Servico.Files.List
        request.Q = String.Format("name = '{0}'", EscaparTexto(Nome))
        If ProcurarNaLixeira = False Then
            request.Q += " and trashed = false"
        End If
        request.Fields = "files(id)"
        Dim resultado As FileList = request.Execute

        Dim resultados As IList(Of Google.Apis.Drive.v3.Data.File) = resultado.Files
        If resultados IsNot Nothing AndAlso resultados.Any Then
            'adiciona os Ids dos resultados encontrados
            For Each arquivo In resultados
                ListaArquivos.Add(arquivo.Id)
            Next
        End If
        'retorna array de Ids
        Return ListaArquivos.ToArray
    End Function
    ''' <summary>
    ''' Fills the ListView with items whose name contains Texto, anywhere in the Drive, using the
    ''' same columns, groups, Tag and Name scheme as ListarArquivos2.
    ''' </summary>
    Public Sub ProcurarArquivos(ByVal Servico As DriveService, ByRef Lista As ListView, Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList, Texto As String, Optional ProcurarNaLixeira As Boolean = True)
        On Error Resume Next
        Fomulario.UseWaitCursor = True
        Fomulario.Cursor = Cursors.WaitCursor
        Lista.Items.Clear()
        Dim request = Servico.Files.List
        request.PageSize = 1000
        request.OrderBy = "folder asc,name asc"
        request.Fields = "files(id, name, fileExtension, fullFileExtension, mimeType, md5Checksum, modifiedTime, owners, parents,size,spaces,thumbnailLink,version,createdTime,webViewLink,iconLink)"
        request.Q = "name contains '" & EscaparTexto(Texto) & "' "
        ' With the default True no trash filter is added, so trashed and live items both match.
        ' False restricts the results to trashed items.
        If ProcurarNaLixeira = False Then
            request.Q += " and trashed = true"
        End If
        Dim Usuario As String = request.QuotaUser
        Dim resultado As FileList = request.Execute
        If Err.Number <> 0 Then
            ErrorLogs.Logerrors(Err.GetException())
            MsgBox(Err.Description, vbCritical + vbOKOnly, "Erro")
            Err.Clear()
        End If
        Dim resultados As IList(Of Google.Apis.Drive.v3.Data.File) = resultado.Files


        Dim ListaIcone_ = 6
        If resultados IsNot Nothing AndAlso resultados.Any Then
            Dim item As ListViewItem
            Dim NomeArquivo As String = ""
            Dim Extensao As String = ""
            Dim CountPastas As Integer = 0
            Dim CountArquivos As Integer = 0
            For Each arquivo In resultados

                If arquivo.Owners(0).[Me] = True Then
                    My.Settings.gNome = arquivo.Owners(0).DisplayName
                    My.Settings.gFoto = arquivo.Owners(0).PhotoLink
                End If
                Aguarde.Text = "Lendo " & arquivo.Name & "..."
                If arquivo.MimeType.Contains("folder") Then
                    CountPastas = CountPastas + 1
                    Dim grupo As ListViewGroup = Lista.Groups("Pastas")
                    item = Lista.Items.Add(arquivo.Name, 66)
                    Extensao = arquivo.FileExtension
                    If IsNothing(arquivo.Size) = True Then
                        item.SubItems.Add("Pasta")
                    Else
                        item.SubItems.Add(Extensao.ToUpper)
                    End If
                    If IsNothing(arquivo.ModifiedTime) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(Mid(arquivo.ModifiedTime.Value, 1, 10))
                    End If
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(FormataSize(arquivo.Size.Value))
                    End If
                    If IsNothing(arquivo.WebViewLink) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(arquivo.WebViewLink)
                    End If
                    item.ToolTipText = "Pasta: " & arquivo.Name & If(IsNothing(arquivo.Size), "", vbNewLine & "Tamanho: " & FormataSize(arquivo.Size.Value)) & vbNewLine & "Extensão: " & Extensao & vbNewLine & "Data: " & If(IsNothing(arquivo.ModifiedTime), "", Mid(arquivo.ModifiedTime.Value, 1, 10))
                    item.Tag = arquivo.Id
                    item.Name = "folder"
                    item.Group = grupo
                Else
                    CountArquivos = CountArquivos + 1
                    Dim grupo As ListViewGroup = Lista.Groups("Arquivos")
                    ListaIcone_ = GetExtensao(ListaIcones, arquivo.Name, arquivo.FileExtension, arquivo.MimeType)
                    item = Lista.Items.Add(arquivo.Name, ListaIcone_)
                    Extensao = arquivo.FileExtension
                    If IsNothing(arquivo.Size) OrElse IsNothing(Extensao) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(Extensao.ToUpper)
                    End If
                    If IsNothing(arquivo.ModifiedTime) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(Mid(arquivo.ModifiedTime.Value, 1, 10))
                    End If
                    If IsNothing(arquivo.Size) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(FormataSize(arquivo.Size.Value))
                    End If
                    If IsNothing(arquivo.WebViewLink) Then
                        item.SubItems.Add("")
                    Else
                        item.SubItems.Add(arquivo.WebViewLink)
                    End If
                    item.ToolTipText = "Arquivo: " & arquivo.Name & If(IsNothing(arquivo.Size), "", vbNewLine & "Tamanho: " & FormataSize(arquivo.Size.Value)) & vbNewLine & "Extensão: " & Extensao & vbNewLine & "Data: " & If(IsNothing(arquivo.ModifiedTime), "", Mid(arquivo.ModifiedTime.Value, 1, 10))
                    item.Tag = arquivo.Id
                    item.Name = "file"
                    item.Group = grupo
                End If

            Next
            Aguarde.Text = "Pastas: " & CountPastas & " | Arquivos: " & CountArquivos
        End If
        Fomulario.Cursor = Cursors.Default
        Fomulario.UseWaitCursor = False

    End Sub
    ''' <summary>
    ''' Files.Delete removes the item permanently and skips the trash. Errors are logged and shown,
    ''' not thrown.
    ''' </summary>
    Public Sub DeletarItem(ByVal Servico As DriveService, ByVal id As String)
        Try

            Dim request = Servico.Files.Delete(id)
            request.Execute()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Erro")
        End Try

    End Sub
    ''' <summary>
    ''' Sends only Trashed = False, so the item goes back with its name and parents unchanged.
    ''' Returns False after logging on failure.
    ''' </summary>
    Function RestaurarArquivoLixeira(Servico As DriveService, ID As String) As Boolean
        Try
            Dim requestBodyTrash As New Google.Apis.Drive.v3.Data.File() With {
                .Trashed = False
            }
            Dim updateRequest = Servico.Files.Update(requestBodyTrash, ID)
            updateRequest.Execute()
            Return True
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        End Try
    End Function
    Public Sub CopiarItem(ByVal Servico As DriveService, ByVal id As String, ByVal nome As String)
        Try
            ' The copy's name gets the current short time with colons removed, so the result
            ' depends on culture. "Relatorio.pdf" at 14:05 under an "HH:mm" format becomes
            ' "Relatorio.pdf1405".
            Dim fileMetadata As New Google.Apis.Drive.v3.Data.File With {.Name = nome & Now.ToShortTimeString.Replace(":", "")}
            Dim request = Servico.Files.Copy(fileMetadata, id)
            request.Execute()
            MsgBox("Copia efetuada com sucesso!", vbInformation + vbOKOnly, "Sucesso")
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Erro")
        End Try

    End Sub
    ''' <summary>
    ''' Uploads a local file into the folder id Destino, with the MIME type taken from the file
    ''' extension. If a non-trashed item with the same name already exists anywhere in the Drive,
    ''' the first match has its content replaced instead of a new file being created.
    ''' </summary>
    Public Sub Upload(ByVal Servico As DriveService, ByVal CaminhoArquivo As String, ByVal Destino As String)
        Try
            Dim corpoArquivo As New Google.Apis.Drive.v3.Data.File With {.Name = Path.GetFileName(CaminhoArquivo),
                                              .MimeType = MimeTypeMap.GetMimeType(Path.GetExtension(CaminhoArquivo)),
                                              .Parents = {Destino}}
            ' The stream stays open until Upload finishes, because the resumable upload reads from
            ' it while sending.
            Using stream As New FileStream(CaminhoArquivo, FileMode.Open, FileAccess.Read)
                Dim ArquivosId() = ProcurarArquivoId(Servico, corpoArquivo.Name)
                Dim updaterequest As ResumableUpload(Of Google.Apis.Drive.v3.Data.File, Google.Apis.Drive.v3.Data.File)
                If ArquivosId Is Nothing OrElse ArquivosId.Any = False Then
                    updaterequest = Servico.Files.Create(corpoArquivo, stream, corpoArquivo.MimeType)
                Else
                    'caso já encontre um arquivo com mesmo nome, faz um update
                    Dim corpoAtualizacao As New Google.Apis.Drive.v3.Data.File With {.Name = corpoArquivo.Name, .MimeType = corpoArquivo.MimeType}
                    ' A separate body without Parents is used, because Drive does not accept
                    ' parents in an update body. The existing file keeps its current folder even
                    ' when that is not Destino.
                    updaterequest = Servico.Files.Update(corpoAtualizacao, ArquivosId(0), stream, corpoArquivo.MimeType)
                End If
                updaterequest.Upload()
            End Using
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Erro")
        End Try
    End Sub
    ''' <summary>
    ''' Finds the item and the target folder by exact name, taking the first match of each. Every
    ''' current parent is replaced by the target. An empty match makes Files(0) throw to the caller.
    ''' </summary>
    Public Sub MoveFile(ByVal Servico As DriveService, Origem As String, fileToMove As String, Destino As String)
        Dim request = Servico.Files.List
        'Get the Id of the file to move
        request.Q = "name = '" & EscaparTexto(fileToMove) & "'"
        ' files(*) returns every field. The same request object is reused for the second lookup,
        ' with only Q changed.
        request.Fields = "files(*)"

        Dim resultado As FileList = request.Execute
        Dim resultados As String = resultado.Files(0).Id
        'Get the target folder Id where the file will replace
        request.Q = "name = '" & EscaparTexto(Destino) & "'"
        Dim targetFolderId As String = request.Execute().Files(0).Id
        Dim getRequest = Servico.Files.Get(resultados)
        getRequest.Fields = "parents"
        Dim file = getRequest.Execute()

        'Retrieve the existing parents to remove
        Dim previousParents = String.Join(",", file.Parents)

        'Move the file to the new folder
        Dim updateRequest = Servico.Files.Update(New Google.Apis.Drive.v3.Data.File, resultados)
        updateRequest.AddParents = targetFolderId
        ' All previous parents are removed in the same call that adds the target, so the item ends
        ' up only in the target folder. Parents {A, B} give RemoveParents "A,B".
        updateRequest.RemoveParents = previousParents
        file = updateRequest.Execute()
    End Sub
    ''' <summary>
    ''' Downloads the first item whose exact name is Nome into Destino\Nome and overwrites any
    ''' existing local file. When no item matches, it does nothing and shows no message.
    ''' </summary>
    Public Sub Download(ByVal Servico As DriveService, ByVal Nome As String, ByVal Destino As String)
        Try
            Dim ListaArquivos() = ProcurarArquivoId(Servico, Nome)
            If ListaArquivos IsNot Nothing AndAlso ListaArquivos.Any = True Then
                Dim id = ListaArquivos.First
                Dim request = Servico.Files.Get(id)
                Using stream As New FileStream(CaminhoNaPasta(Destino, Nome), FileMode.Create, FileAccess.Write)
                    request.Download(stream)
                    MsgBox("Download concluído!", vbInformation + vbOKOnly, "Sucesso")
                End Using
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Erro")
        End Try
    End Sub
    ''' <summary>
    ''' Downloads by id with no messages, and errors propagate. FileMode.Create truncates an
    ''' existing local file before the download starts, so that file is already emptied if the
    ''' download then fails.
    ''' </summary>
    Public Sub Transferencia(ByVal Servico As DriveService, ByVal ID As String, ByVal Nome As String, ByVal Destino As String)

        Dim request = Servico.Files.Get(ID)
        Using stream As New FileStream(CaminhoNaPasta(Destino, Nome), FileMode.Create, FileAccess.Write)
            request.Download(stream)
        End Using

    End Sub
    ''' <summary>
    ''' Keeps a server-supplied name from writing outside Destino. Base ends in a separator, so
    ''' "C:\Dados" does not accept "C:\Dados2\x". With Destino "C:\Dados", the name "..\x.txt"
    ''' resolves to "C:\x.txt" and throws. An empty name resolves to Base itself, which the length
    ''' check rejects. The comparison ignores case, as Windows paths do.
    ''' </summary>
    Private Function CaminhoNaPasta(ByVal Destino As String, ByVal Nome As String) As String
        Dim Base As String = Path.GetFullPath(Destino & "\")
        Dim Completo As String = Path.GetFullPath(Destino & "\" & Nome)
        If Not Completo.StartsWith(Base, StringComparison.OrdinalIgnoreCase) OrElse Completo.Length <= Base.Length Then
            Throw New IOException("O nome do arquivo aponta para fora da pasta de destino: " & Nome)
        End If
        Return Completo
    End Function
    ''' <summary>
    ''' Moves the item to the trash, which RestaurarArquivoLixeira can undo. Nome is used only in
    ''' the error message.
    ''' </summary>
    Public Sub MoverParaLixeira(ByVal Servico As DriveService, ByVal ID As String, ByVal Nome As String)
        Try
            Dim requestBodyTrash As New Google.Apis.Drive.v3.Data.File() With {
                .Trashed = True
            }
            Dim updateRequest = Servico.Files.Update(requestBodyTrash, ID)
            Dim file = updateRequest.Execute()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message & vbCrLf & "Nome: " & Nome, vbCritical + vbOKOnly, "Erro")
        End Try
    End Sub
    ''' <summary>
    ''' Failures are logged only, with no message, so the caller cannot tell them apart from
    ''' success.
    ''' </summary>
    Public Sub RenomearArquivo(ByVal Servico As DriveService, ByVal ID As String, ByVal NovoNome As String)

        Try
            ' Only Name is sent, so parents and content stay as they are.
            Dim metadata As New Google.Apis.Drive.v3.Data.File With {.Name = NovoNome}
            Servico.Files.Update(metadata, ID).Execute()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Scratch value for the current FormataSize call only. What remains between calls is never
    ''' read.
    ''' </summary>
    Private DoubleBytes As Double
    ''' <summary>
    ''' Picks the largest binary unit (1024-based) the value reaches and formats it with two
    ''' decimals in the current culture. 1536 gives "1.50 KB" and 5368709120 gives "5.00 GB". Zero
    ''' returns an empty string rather than "0 bytes", and negative values hit Case Else and also
    ''' return an empty string.
    ''' </summary>
    Public Function FormataSize(ByVal Valor As Double) As String
        If Valor = 0 Then Return ""
        Try
            Select Case Valor
                Case Is >= 1099511627776
                    DoubleBytes = Valor / 1099511627776 'TB
                    Return FormatNumber(DoubleBytes, 2) & " TB"
                Case 1073741824 To 1099511627775
                    DoubleBytes = Valor / 1073741824 'GB
                    Return FormatNumber(DoubleBytes, 2) & " GB"
                Case 1048576 To 1073741823
                    DoubleBytes = Valor / 1048576 'MB
                    Return FormatNumber(DoubleBytes, 2) & " MB"
                Case 1024 To 1048575
                    DoubleBytes = Valor / 1024 'KB
                    Return FormatNumber(DoubleBytes, 2) & " KB"
                Case 0 To 1023
                    DoubleBytes = Valor 'bytes
                    Return FormatNumber(DoubleBytes, 2) & " bytes"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the position of the first ImageList key whose text before its first dot appears,
    ''' ignoring case, inside the item's extension, or 1 when nothing matches. The index comes back
    ''' as a String, and callers' Integer variables convert it back.
    ''' </summary>
    Public Function GetExtensao(ByVal ListaIcones As ImageList, ByVal Arquivo As String, TipoExtensao As String, Mime As String) As String
        Dim Extensao As String = ""
        Dim ListaIcone = 1
        ' With a dot in the name, the last segment is taken as the extension. Example:
        ' "relatorio.final.pdf" gives "pdf", and with keys "folder.png", "txt.png", "pdf.png" the
        ' result is 2. Contains means a key "doc" also matches "docx".
        Dim Ext = Arquivo.Split(".")
        If Ext.Length > 1 Then
            For Each Valor In Ext
                Extensao = Valor
            Next
            Dim idimg As Integer = 0
            For Each item As String In ListaIcones.Images.Keys
                Dim Icon_item = item.Split(".")
                If Extensao.ToLower.Contains(Icon_item(0).ToLower) Then
                    ListaIcone = idimg
                    Exit For
                End If
                idimg = idimg + 1
            Next
        Else
            ' Without a dot, the last dot-separated part of the MIME type is used instead.
            ' Example: "application/vnd.google-apps.spreadsheet" gives "spreadsheet".
            Extensao = Mime
            Dim idimg As Integer = 0
            For Each item As String In ListaIcones.Images.Keys
                Dim Icon_item = item.Split(".")
                Dim Icon_item2 = Extensao.Split(".")
                For Each Valor In Icon_item2
                    Extensao = Valor
                Next
                If Extensao.ToLower.Contains(Icon_item(0).ToLower) Then
                    ListaIcone = idimg
                    Exit For
                End If
                idimg = idimg + 1
            Next
        End If

        Return ListaIcone
    End Function
    ''' <summary>
    ''' Downloads an image such as an account photo link. Returns Nothing for a blank URL, or after
    ''' logging and showing a warning when the request or decoding fails.
    ''' </summary>
    Public Function GetImageFromURL(ByVal url As String) As Image

        Dim imgResult As Image = Nothing

        Try
            If Not String.IsNullOrWhiteSpace(url) Then
                'using image stream

                Dim request As Net.WebRequest = Net.WebRequest.Create(url.Trim)
                Using response = request.GetResponse
                    Using imageStream As Stream = response.GetResponseStream
                        'create bitmap object
                        Using imgOrigem As Image = Image.FromStream(imageStream)
                            ' Image.FromStream needs its stream to stay open for the image's
                            ' lifetime. Copying into a new Bitmap lets the response and stream be
                            ' disposed safely.
                            imgResult = New Bitmap(imgOrigem)
                        End Using
                    End Using
                End Using
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MessageBox.Show(String.Format("An error occurred:{0}{0}{1}", vbCrLf, ex.Message), "Exception Thrown", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return imgResult

    End Function
    ''' <summary>
    ''' Writes a Desktop.ini that gives the folder the application's icon, tooltip and Documents
    ''' view. It then marks the folder System and the ini Hidden, because Explorer reads Desktop.ini
    ''' only from folders that have the System attribute.
    ''' </summary>
    Public Sub CustomizeFolderIcon(ByVal Pasta As String)
        Dim path As String = Environment.GetEnvironmentVariable("TEMP")
        'directory in which ini file will be placed
        Dim fileName As String = Pasta & "\Desktop.ini"

        Try
            'Create a new file and close it
            Dim sw As FileStream
            ' Creating and closing first makes sure the file exists and truncates old content, so
            ' the later Open-mode writer leaves no leftover bytes. A missing folder makes this
            ' throw, and the method logs and returns before touching any attributes.
            sw = New FileStream(fileName, FileMode.Create, FileAccess.ReadWrite)
            sw.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Exit Sub
        End Try


        Dim fl As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.ReadWrite)
        Dim sWriter As StreamWriter = New StreamWriter(fl)
        Try

            sWriter.WriteLine("[.ShellClassInfo]")
            sWriter.WriteLine("ConfirmFileOp = 0")
            sWriter.WriteLine("NoSharing = 1")
            sWriter.WriteLine("IconFile = " & Application.StartupPath & "\GoogleDrive.exe")
            sWriter.WriteLine("IconIndex = 0")
            sWriter.WriteLine("InfoTip = Credenciais para sincronizar com o Google Drive. Criado por Equipe Exemplo (suporte@exemplo.example)")
            sWriter.WriteLine("IconResource = " & Application.StartupPath & "\GoogleDrive.exe,0")
            sWriter.WriteLine("URL = " & bancodedados.LinkSite & "/googledrivedesktop/")
            sWriter.WriteLine("")
            sWriter.WriteLine("[ViewState]")
            sWriter.WriteLine("Mode =")
            sWriter.WriteLine("Vid =")
            sWriter.WriteLine("FolderType = Documents")

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)

        End Try

        ' Runs even when writing failed, so the handle is released and the attributes below are
        ' still applied to whatever was written.
        sWriter.Close()
        ' The initializer assigns the attribute at once and replaces any attributes the folder
        ' already had with System alone.
        Dim dinfo As New DirectoryInfo(Pasta) With {.Attributes = FileAttributes.System}
        Dim pname As String = dinfo.Name

        ' hide the ini file
        Dim infile As FileInfo = New FileInfo(Pasta & "\Desktop.ini") With {.Attributes = FileAttributes.Hidden}

    End Sub

End Module
