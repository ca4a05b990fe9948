' Shared helpers for a Windows Forms app: Base64 text conversion, accent stripping and
' capitalization, reachability checks by ping or web request, LDAP user listing, registry reads
' for the CPU and file associations, and modal dialog setup. The module-level fields hold the tree
' view's look (font, colors, edit and line flags). LerXMLTreeView fills them from
' listadispositivos.xml through ConverteStringFonte and ColourFromData, then copies them onto the
' control. When that read throws, ReiniciarXmlTreeview swaps in treeview_ti_bkp.xml and
' RestauraTreeViewXML runs the read again. Option Compare Text makes plain = and <> string
' comparisons and InStr calls without a compare argument case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Text
Imports System.Net
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.DirectoryServices

Module Funcoes

    ''' <summary>
    ''' Tree view appearance state shared by the XML helpers below; LerXMLTreeView assigns these
    ''' fields one by one before applying them, so a failure partway leaves the earlier fields
    ''' updated.
    ''' </summary>
    Public fFontName As System.Drawing.Font
    Public cForeColor As System.Drawing.Color
    Public cLineColor As System.Drawing.Color
    Public bLabelEdit As Boolean
    Public bShowLines As Boolean
    Public bShowPlusMinus As Boolean
    Public userRoot As String = "HKEY_CURRENT_USER"
    Public subkey As String = "Software\Gerenciador de Conexão Remota"
    ''' <summary>
    ''' Built from the two fields above while the module initializes; it depends on their being
    ''' declared first, because initializers run in declaration order.
    ''' </summary>
    Public keyName As String = userRoot & "\" & subkey
    Public VersaoBuilder As String = ""
    Public AllowedKeys As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789,.#$-_[]{}ªº!@()"
    ''' <summary>
    ''' Resolved once when the module initializes, not on each use.
    ''' </summary>
    Public PastaUserProfile As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)

    ''' <summary>
    ''' Converts text to UTF-8 bytes and then to Base64; for example "é" becomes bytes C3 A9 and
    ''' then "w6k=".
    ''' </summary>
    Public Function EncodeBase64(ByVal input As String) As String

        Try

            ' In VB, Nothing = "" is True, so both a null and an empty input return an empty
            ' string without encoding.
            If input = "" Then
                Return ""
            End If

            Dim encoding As Byte() = UTF8Encoding.UTF8.GetBytes(input)

            Return Convert.ToBase64String(encoding)

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reverses EncodeBase64 by decoding Base64 to bytes and reading them as UTF-8.
    ''' </summary>
    Public Function DecodeBase64(ByVal input As String) As String

        If input = "" Then
            Return ""
        End If

        Try

            Dim encoding As Byte() = Convert.FromBase64String(input)

            Return Text.UTF8Encoding.UTF8.GetString(encoding)

        Catch ex As Exception
            ' Malformed Base64 gives the same empty result as empty input, so a caller can't tell
            ' the two apart from the return value.
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Returns the position of the first key in the image list whose text contains MinhaImagem,
    ''' comparing in lower case; with keys "servidor_linux" and "computador", the name "Linux" gives
    ''' 0. An empty name matches the first key.
    ''' </summary>
    Public Function CodigoImagem(ListaImagens As ImageList, MinhaImagem As String) As Integer
        Dim i As Integer = 0
        Dim achei As Boolean = False
        Dim cont As Integer = 0

        For Each key As String In ListaImagens.Images.Keys
            If key.ToLower.Contains(MinhaImagem.ToLower) Then
                i = cont
                achei = True
                Exit For
            End If
            cont = cont + 1
        Next
        ' When no key matches, the search repeats with "computador", so the list needs a key
        ' containing that word to end the search.
        If achei = False Then
            i = CodigoImagem(ListaImagens, "computador")
        End If
        Return i

    End Function

    ''' <summary>
    ''' Joins the OS full name with the platform and version, each labelled by localized text from
    ''' Idiomas and separated by single spaces.
    ''' </summary>
    Public Function DadosWindows() As String
        Dim nomeSO As String = My.Computer.Info.OSFullName
        Dim plataforma As String = Idiomas._Plataforma & ": " & My.Computer.Info.OSPlatform
        Dim versao As String = Idiomas._Versao & ": " & My.Computer.Info.OSVersion


        Return nomeSO & " " & plataforma & " " & versao
    End Function

    ''' <summary>
    ''' GiveTotalFileSize function returns the formatted
    ''' size (e.g. kB, MB, GB) of a folder.
    ''' </summary>
    Private Function ShowTotalFileSize(bytes As Long) As String
        ' Picks a unit by threshold and divides by 1024 to the matching power; 1536 bytes gives
        ' 1.5 and prints as "2 kB" with format n0, and 5368709120 prints as "5.00 GB". Separators
        ' follow the current culture.
        Dim total_size_str = ""

        If bytes < 1024 Then
            total_size_str = bytes.ToString("n1") & " bytes"
        ElseIf bytes < 1048576 Then
            total_size_str = (bytes / 1024).ToString("n0") & " kB"
        ElseIf bytes >= 1048576 And bytes < 1073741824 Then
            total_size_str = (bytes / 1024 ^ 2).ToString("n1") & " MB"
        ElseIf bytes >= 1073741824 Then
            total_size_str = (bytes / 1024 ^ 3).ToString("n2") & " GB"
        End If

        Return total_size_str
    End Function

    ''' <summary>
    ''' Reads processor data from HKLM under HARDWARE\DESCRIPTION\System\CentralProcessor and
    ''' appends total physical memory formatted by ShowTotalFileSize.
    ''' </summary>
    Public Function DadosProcessador() As String
        Dim PathRegistro As String = "HARDWARE\DESCRIPTION\System\CentralProcessor"
        Dim reg As Integer
        Dim clockprocessa As String = ""
        Dim Modelo As String = ""
        Dim Fabricante As String = ""
        Dim ID As String = ""
        ' The key is opened read-only to count its subkeys, one per logical processor.
        Using chaveCpus As RegistryKey = Registry.LocalMachine.OpenSubKey(PathRegistro, False)
            reg = chaveCpus.SubKeyCount
        End Using
        ' Only processor 0 is read; of the values read, only ProcessorNameString and Identifier go
        ' into the returned text.
        Using chaveCpu As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0")
            clockprocessa = chaveCpu.GetValue("~mhz")
            Modelo = chaveCpu.GetValue("ProcessorNameString")
            Fabricante = chaveCpu.GetValue("VendorIdentifier")
            ID = chaveCpu.GetValue("Identifier")
        End Using
        Dim Ram As String = " - " & Idiomas._Memoria & " " & ShowTotalFileSize(My.Computer.Info.TotalPhysicalMemory)
        Return Modelo & " " & ID & Ram

    End Function
    ''' <summary>
    ''' Sends a ping with a 120 ms timeout and returns whether it answered.
    ''' </summary>
    Public Function PingOnline(ByVal Url As String, ByVal Porta As Integer) As Boolean

        On Error Resume Next
        Dim status As Boolean = False
        If My.Computer.Network.Ping(Url, 120) = True Then
            status = True
        Else
            status = False
        End If

        Return status

    End Function

    ''' <summary>
    ''' Pings the host with a 2 second timeout after removing any part from the first backslash on.
    ''' </summary>
    Public Function EstaOnline(IpAddress As String) As Boolean
        Try


            Dim pingador As Boolean

            Dim ipTratado As String = IpAddress

            ' IndexOf is zero-based and equals the count of characters before the backslash, which
            ' is exactly the length Mid needs: "SRV01\SQLEXPRESS" has the backslash at 5, so
            ' Mid(…, 1, 5) gives "SRV01".
            If IpAddress.Contains("\") = True Then
                ipTratado = Mid(IpAddress, 1, IpAddress.IndexOf("\"))
            End If

            pingador = My.Computer.Network.Ping(ipTratado, 2000)

            If pingador = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' An unresolvable host or a null address ends here; the error is logged and the host
            ' counts as offline.
            Logerrors(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Accepts any text with a colon after its first character, such as an IPv6 address or a
    ''' host:port pair; otherwise it needs a dotted IPv4 address with each octet from 0 to 255.
    ''' </summary>
    Public Function CheckValidate(strFindin As String) As Boolean
        Dim strExpr As New Regex("^(([01]?\d\d?|2[0-4]\d|25[0-5])\.){3}([01]?\d\d?|25[0-5]|2[0-4]\d)$")
        If strFindin.IndexOf(":") > 0 Then
            Return True
        Else
            If strExpr.IsMatch(strFindin) Then
                Return True
            Else

                Return False
            End If
        End If


    End Function


    ''' <summary>
    ''' Lists entries under ou=People of the given LDAP server as a table of uid to cn.
    ''' </summary>
    Public Function GetAllUsers(ldapServerName As String, Dominio As String) As Collections.Hashtable

        ' Splits the domain at its first dot: "empresa.com.br" gives "empresa" and "com.br"
        ' (IndexOf 7, Mid from 9), and the second part becomes one dc value. A domain with no dot
        ' makes Mid throw here, before the Try, so the caller receives the exception.
        Dim Dominio1 As String = Mid(Dominio, 1, Dominio.IndexOf("."))
        Dim Dominio2 As String = Mid(Dominio, Dominio.IndexOf(".") + 2, 100)

        Dim strMail As String = "mail"

        Dim de As New DirectoryEntry("LDAP://" & ldapServerName & "/ou=People,dc=" & Dominio1 & ",dc=" & Dominio2)
        Dim deSearch As New DirectorySearcher(de)
        Dim results As SearchResultCollection = Nothing
        Dim result As SearchResult
        Dim emails As New Hashtable

        Try

            ' The search requests uid, givenname and cn, but the loop below reads values through
            ' GetDirectoryEntry for each result.
            deSearch.PropertiesToLoad.Add("uid")
            deSearch.PropertiesToLoad.Add("givenname")
            deSearch.PropertiesToLoad.Add("cn")

            results = deSearch.FindAll
            For Each result In results
                ' Entries are keyed by uid with cn as the value; entries with an empty cn are
                ' skipped. A repeated uid keeps its first entry. A failed bind or search is
                ' logged and returns an empty table.
                If Not result.GetDirectoryEntry.Properties("cn").Value = "" Then
                    If Not emails.ContainsKey(result.GetDirectoryEntry.Properties("uid").Value) Then
                        emails.Add(result.GetDirectoryEntry.Properties("uid").Value, result.GetDirectoryEntry.Properties("cn").Value)
                    End If
                End If
            Next
        Catch ex As Exception
            Logerrors(ex)
            Return emails
        Finally
            ' Finally still runs after the early return in the Catch, so the result collection,
            ' searcher and entry are released on both paths.
            If results IsNot Nothing Then results.Dispose()
            deSearch.Dispose()
            de.Dispose()
        End Try

        Return emails

    End Function
    ''' <summary>
    ''' Binds to CN=Users with the given credentials and fills the list box with the name of each
    ''' person-category user object found.
    ''' </summary>
    Public Sub ListarUsuariosDominios(ldapServerName As String, Dominio As String, Usuario As String, Senha As String, lbADUsers As ListBox)

        Dim ldapPath As New DirectoryEntry()

        Dim Dominio1 As String = Mid(Dominio, 1, Dominio.IndexOf("."))
        Dim Dominio2 As String = Mid(Dominio, Dominio.IndexOf(".") + 2, 100)

        ldapPath.Path = "LDAP://" & ldapServerName & "/CN=Users,DC=" & Dominio1 & ",DC=" & Dominio2

        ldapPath.Username = Dominio1 & "\" & Usuario
        ldapPath.Password = Senha

        Dim adSearch As New DirectorySearcher(ldapPath)
        adSearch.Filter = "(&(objectClass=User)(objectCategory=person))"

        ' The list is cleared before the search, so a failed search leaves it empty; there is no
        ' Catch, so the error reaches the caller after Finally releases the searcher and entry.
        lbADUsers.Items.Clear()

        Try
            Using resultados As SearchResultCollection = adSearch.FindAll
                For Each searchResult As SearchResult In resultados
                    lbADUsers.Items.Add(searchResult.Properties("name")(0).ToString())
                Next
            End Using
        Finally
            adSearch.Dispose()
            ldapPath.Dispose()
        End Try

    End Sub

    Public Function GetUserName() As String

        If TypeOf My.User.CurrentPrincipal Is System.Security.Principal.WindowsPrincipal Then
            Dim parts() As String = Split(My.User.Name, "\", , CompareMethod.Text)
            Dim username As String = parts(1)
            Return username
        Else
            Return My.User.Name
        End If

    End Function

    ''' <summary>
    ''' Fills the default FrmMensagemAviso instance with a title, text and one list row per message,
    ''' then shows it modally. Each element of Mensagens is converted to String by the loop, and
    ''' rows are appended without clearing the list first.
    ''' </summary>
    Public Sub TelaDeAviso(Titulo As String, Texto As String, Mensagens As ArrayList)

        With FrmMensagemAviso
            .Text = Titulo
            Dim msg As String

            For Each msg In Mensagens
                .ListBox1.Items.Add(msg)
            Next
            .txtAviso.Text = Texto
            .ShowDialog()

        End With
    End Sub
    ''' <summary>
    ''' Replaces each listed accented letter with a plain lowercase letter and copies every other
    ''' character unchanged, so upper-case accented letters also come out lowercase: "Ângela"
    ''' becomes "angela". Characters not in the lists, such as "Ç", pass through.
    ''' </summary>
    Public Function Encode(ByVal str As String)
        Dim sb As New StringBuilder


        Dim comA As String = "À,Á,Â,Ã,Ä,Å,à,á,â,ã,ä,å"
        Dim comE As String = "È,É,Ê,Ë,è,é,ê,ë"
        Dim comU As String = "Ù,Ú,Û,Ü,ù,ú,û,ü"
        Dim comO As String = "Ò,Ó,Ô,ò,ó,ô,õ,ö,ð,Õ,Ö"
        Dim comY As String = "ý,ÿ,Ý"
        Dim comI As String = "Ì,Í,Î,Ï,ì,í,î,ï"
        Dim comAE As String = "Æ,æ"
        Dim comNi As String = "Ñ,ñ"

        For Each c As Char In str
            ' Select Case True takes the first list that holds the character, so list order
            ' decides the result for any character found in more than one list.
            Select Case True
                Case comA.Contains(c)
                    sb.Append("a")
                Case comE.Contains(c)
                    sb.Append("e")
                Case comU.Contains(c)
                    sb.Append("u")
                Case comO.Contains(c)
                    sb.Append("o")
                Case comY.Contains(c)
                    sb.Append("y")
                Case comI.Contains(c)
                    sb.Append("i")
                Case comAE.Contains(c)
                    sb.Append("ae")
                Case comNi.Contains(c)
                    sb.Append("n")
                Case Else
                    sb.Append(c)
            End Select
        Next

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Remove Acentuação
    ''' </summary>
    ''' <param name="aString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function UnAccent(ByVal aString As String) As String
        ' The two arrays are paired by position, and the loop bound comes from Acentos, so both
        ' strings must stay the same length with matching order; the spaces line up as well. Case
        ' is kept: "Conexão" becomes "Conexao" and "Ç" becomes "C".
        Dim Acentos() As Char = "àèìòùÀÈÌÒÙ äëïöüÄËÏÖÜ âêîôûÂÊÎÔÛ áéíóúÁÉÍÓÚðÐýÝ ãñõÃÑÕšŠžŽçÇåÅøØ".ToCharArray
        Dim semAcentos() As Char = "aeiouAEIOU aeiouAEIOU aeiouAEIOU aeiouAEIOUdDyY anoANOsSzZcCaAoO".ToCharArray

        For intC As Integer = 0 To Acentos.GetUpperBound(0)
            aString = aString.Replace(Acentos(intC), semAcentos(intC))
        Next

        Return aString
    End Function

    ''' <summary>
    ''' Reads a six-digit hex color, with or without a leading "#", as three two-digit channels:
    ''' "#1E90FF" gives red 30, green 144 and blue 255.
    ''' </summary>
    Public Function ConvertToRbg(ByVal HexColor As String) As System.Drawing.Color

        Dim rgb As System.Drawing.Color
        'convert to hex in case its not already
        '"#FFFFFF", etc. 
        HexColor = Replace(HexColor, "#", "")

        ' Val returns a number that is stored as text here and converted back to an integer by
        ' Color.FromArgb.
        Dim Red As String = Val("&H" & Mid(HexColor, 1, 2))
        Dim Green As String = Val("&H" & Mid(HexColor, 3, 2))
        Dim Blue As String = Val("&H" & Mid(HexColor, 5, 2))

        rgb = Color.FromArgb(Red, Green, Blue)

        Return rgb
    End Function
    ''' <summary>
    ''' Builds a new FrmFinalizar for each call, sets its size, button captions and visibility,
    ''' title, message and image, and shows it modally with Formulario as owner. The chosen
    ''' DialogResult is returned after the form is disposed.
    ''' </summary>
    Public Function TelaMensagem(Formulario As Form, TituloJanela As String, Mensagem As String,
                          Optional BotaoSim As Boolean = True,
                          Optional BotaoNao As Boolean = True, Optional NomeBotaoNao As String = "",
                          Optional Imagem As Image = Nothing, Optional Largura As Integer = 314,
                          Optional Altura As Integer = 153, Optional ControleXML As String = "finalizar") As DialogResult

        Dim frmfinalizar As New FrmFinalizar


        frmfinalizar.Width = Largura
        frmfinalizar.Height = Altura

        ' The dialog receives the ControleXML value and the caller form's Name through these two
        ' labels.
        frmfinalizar.LblControleXML.Text = ControleXML

        frmfinalizar.btnSim.Text = Idiomas._Sim

        frmfinalizar.btnSim.Visible = BotaoSim

        ' An empty NomeBotaoNao keeps the localized "No" caption; any other text replaces it.
        frmfinalizar.btnNao.Text = IIf(NomeBotaoNao = "", Idiomas._Nao, NomeBotaoNao)

        frmfinalizar.btnNao.Visible = BotaoNao

        frmfinalizar.Text = TituloJanela

        frmfinalizar.lblMensagem.Text = Mensagem

        frmfinalizar.PictureBox1.Image = Imagem

        frmfinalizar.chkMostrar.Visible = False

        frmfinalizar.lblAcao.Text = Formulario.Name

        Dim r As DialogResult = frmfinalizar.ShowDialog(Formulario)
        frmfinalizar.Dispose()
        Return r


    End Function
    ''' <summary>
    ''' Applies the same size, button, title, message and image settings as TelaMensagem to a new
    ''' FrmFinalizar; it takes no owner form and sets neither the ControleXML nor the caller-name
    ''' label.
    ''' </summary>
    Public Sub TelaAviso(TituloJanela As String, Mensagem As String,
                          Optional BotaoSim As Boolean = True,
                          Optional BotaoNao As Boolean = True, Optional NomeBotaoNao As String = "",
                          Optional Imagem As Image = Nothing, Optional Largura As Integer = 314,
                          Optional Altura As Integer = 153)
        Dim frmfinalizar As New FrmFinalizar


        frmfinalizar.Width = Largura
        frmfinalizar.Height = Altura


        frmfinalizar.btnSim.Text = Idiomas._Sim

        frmfinalizar.btnSim.Visible = BotaoSim

        frmfinalizar.btnNao.Text = IIf(NomeBotaoNao = "", Idiomas._Nao, NomeBotaoNao)

        frmfinalizar.btnNao.Visible = BotaoNao

        frmfinalizar.Text = TituloJanela

        frmfinalizar.lblMensagem.Text = Mensagem

        frmfinalizar.PictureBox1.Image = Imagem

        frmfinalizar.chkMostrar.Visible = False

    End Sub

    ''' <summary>
    ''' Upper-cases only the first character and leaves the rest as they are, so "sERVIDOR" becomes
    ''' "SERVIDOR"; null or empty input is returned as is.
    ''' </summary>
    Public Function Capitalizar(ByVal val As String) As String
        If String.IsNullOrEmpty(val) Then
            Return val
        End If
        Dim array() As Char = val.ToCharArray
        array(0) = Char.ToUpper(array(0))

        Return New String(array)
    End Function

    ''' <summary>
    ''' Reads a text file from the application folder line by line and returns it with a line break
    ''' after each line plus one extra at the end: a file with lines "a" and "b" gives "a", break,
    ''' "b", break, break. A missing file gives an empty string.
    ''' </summary>
    Function AbrirArquivoTexto(Arquivo As String) As String

        Dim finalarq As String = ""
        ' The name is appended directly to the startup path, so it must begin with a separator, as
        ' in "\leia.txt".
        Dim arquivoxml As String = Application.StartupPath & Arquivo
        Dim staFile As String = ""

        If File.Exists(arquivoxml) Then
            ' True lets the reader pick the encoding from a byte order mark when the file has one.
            Using reader As New System.IO.StreamReader(arquivoxml, True)

                Do While reader.Peek <> -1
                    staFile = staFile & reader.ReadLine & vbNewLine
                Loop
            End Using

            finalarq = staFile & vbNewLine

        End If


        Return finalarq
    End Function
    ''' <summary>
    ''' GetAssociatedProgram returns the name and location
    ''' of the program in the registry based on what the
    ''' file extension is that you pass it.  For example,
    ''' if you pass in .txt the Windows registry returns
    ''' notepad.exe.  In my testing, this included the EXE
    ''' file for .exe files and .com files.  It returned Nothing
    ''' for .bat file extensions, whose information is supposedly
    ''' in the PATH statement and stored in COMMAND.com.
    ''' </summary>
    Public Function GetAssociatedProgram(FileExtension As String) As String
        ' Both variables start at HKEY_CLASSES_ROOT and are replaced by the opened subkeys, so
        ' Finally closes the subkeys that were actually opened.
        Dim RegHandler As RegistryKey = Registry.ClassesRoot
        Dim RegHandler2 As RegistryKey = Registry.ClassesRoot
        Try
            ' Adds the leading dot when it is missing; an empty extension makes Substring throw,
            ' and the Catch returns "".
            If FileExtension.Substring(0, 1) <> "." Then
                FileExtension = "." + FileExtension
            End If
            RegHandler = RegHandler.OpenSubKey(FileExtension.Trim)
            ' The extension key's default value names the file type, whose shell\open\command
            ' default value holds the launch command. A missing key yields Nothing and the next
            ' call throws, which also ends in "".
            Dim FileAssociation As String = RegHandler.GetValue("").ToString 'extension => file type
            RegHandler2 = RegHandler2.OpenSubKey(FileAssociation + "\shell\open\command")
            ' Splitting on double quotes separates a quoted program path: a command of the form
            ' "C:\App\app.exe" "%1" splits into "", the path, " ", "%1" and "", so the empty first
            ' piece sends the result to element 1. An unquoted command of the form C:\App\app.exe
            ' %1 stays in element 0, and removing %1 leaves its trailing space.
            Dim FileAssociationHelper() As String = Split(RegHandler2.GetValue(Nothing).ToString, Chr(34))
            If FileAssociationHelper(0).Trim.Length > 0 Then
                Return FileAssociationHelper(0).Replace("%1", "")
            Else

                Return FileAssociationHelper(1).Replace("%1", "")
            End If
        Catch
            Return ""
        Finally
            If RegHandler IsNot Nothing Then RegHandler.Close()
            If RegHandler2 IsNot Nothing Then RegHandler2.Close()
        End Try

    End Function


#Region "Retorna as informações do usuário"
    ''' <summary>
    ''' Builds three labelled lines: account name, the numeric value of the access token handle, and
    ''' authentication type.
    ''' </summary>
    Public Function GetUserInfo() As String

        Dim usuario As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent
        Dim user As String = Idiomas._Usuario & ": " & usuario.Name & vbNewLine
        user = user & "Token: " & usuario.Token.ToString & vbNewLine
        user = user & Idiomas._Autenticacao & " : " & usuario.AuthenticationType & vbNewLine


        Return user

    End Function
#End Region

    ''' <summary>
    ''' Tests for a lock by trying to read the whole file; only an IOException whose message matches
    ''' the in-use wording counts as in use.
    ''' </summary>
    Public Function IsFileInUse(ByVal filePath As String) As Boolean
        Try
            ' Attempt to read all lines of the file.
            Dim lines() As String = System.IO.File.ReadAllLines(filePath)
            ' No exception, so the file isn't currently in use.
            Return False
        Catch ex As System.IO.IOException
            ' IOException, check the exception message.
            ' The parentheses are due to operator precedence.
            ' The code following the end of the line continuation
            ' underscore (_) is the evaluation of the result of the
            ' function call.
            Return (ex.Message.StartsWith("The process cannot access the file") _
               AndAlso ex.Message.EndsWith("because it is being used by another process."))
        Catch ex As System.Exception
            ' Exceptions outside IOException, such as UnauthorizedAccessException, are logged and
            ' reported as not in use. A missing file raises FileNotFoundException, which is an
            ' IOException with different wording, so it also returns False.
            Logerrors(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when a response is obtained and converts to HttpWebResponse. Any
    ''' exception, including the WebException raised for an HTTP error status, is logged and leaves
    ''' the result False.
    ''' </summary>
    Public Function UrlExists(url As String) As Boolean
        Dim request As WebRequest = WebRequest.Create(url)
        Dim exists As Boolean

        Try
            request = WebRequest.Create(url)
            Dim response As HttpWebResponse = request.GetResponse()
            response.Close()

            exists = True
        Catch ex As Exception
            Logerrors(ex)
        End Try

        Return exists
    End Function


    ''' <summary>
    ''' With a browser given, that program is started with the URL as its argument, and a failure
    ''' falls back to opening the URL through the shell. The default path has no Catch, so its
    ''' errors reach the caller.
    ''' </summary>
    Public Sub NavigateWebURL(ByVal URL As String, Optional ByVal browser As String = "default")
        If browser <> "default" Then
            Try
                System.Diagnostics.Process.Start(browser, URL)
            Catch ex As Exception
                Logerrors(ex)
                System.Diagnostics.Process.Start(URL)
            End Try
        Else
            System.Diagnostics.Process.Start(URL)
        End If


    End Sub
    ''' <summary>
    '''  Para mudar de campo pressionando a tecla Enter e voltando pressionado a tecla seta para cima
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="ProximoCampo"></param>
    ''' <param name="CampoAnterior"></param>
    ''' <remarks></remarks>
    Public Sub PularCampo(ByRef e As KeyEventArgs, ByVal ProximoCampo As Control, ByVal CampoAnterior As Control)
        ' Enter, Tab and Down move focus forward and suppress the key press so the key does not
        ' reach the current control; Up moves back without suppression, so the control still
        ' receives it.
        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Tab) Or (e.KeyCode = Keys.Down) _
        Then
            e.SuppressKeyPress = True
            ProximoCampo.Focus()
        ElseIf (e.KeyCode = Keys.Up) Then
            CampoAnterior.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Turns Enter into a Tab keystroke, so focus follows the form's tab order, and suppresses the
    ''' Enter itself.
    ''' </summary>
    Public Sub Enter_Para_Tab(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            e.SuppressKeyPress = True
        End If
    End Sub


    ''' <summary>
    ''' Upper-cases the first character and appends the rest unchanged: "servidor" gives "Servidor".
    ''' </summary>
    Public Function PrimeiraLetraMaiuscula(ByVal Texto As String) As String

        Try

            PrimeiraLetraMaiuscula = UCase(Mid(Texto, 1, 1)) & Mid(Texto, 2, Texto.Length - 1)

        Catch ex As Exception
            ' An empty string gives Mid a length of -1 and a null string fails on Length; both are
            ' logged and return "".
            Logerrors(ex)
            PrimeiraLetraMaiuscula = ""
        End Try

    End Function

    ' Retorna letras maiusculas para todas as palavras
    Public Function PrimeiraLetraMaiusculaTodas(ByVal Texto As String) As String


        ' Lower-cases the text, capitalizes every word except the connectors de, da, do, das, dos,
        ' a and e, and joins the words with single spaces: "SALA DE REUNIOES" gives "Sala de
        ' Reunioes", and "a casa" gives "a Casa".
        Dim palavra As String

        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim frase As String = ""

        Try

            i = 1
            ' The trailing space ensures the last word also ends at a space, so the loop below
            ' picks it up.
            Texto = LCase(Texto) & " "
            Do While InStr(i, Texto, " ", CompareMethod.Text) <> 0
                n = InStr(i, Texto, " ", CompareMethod.Text)
                palavra = Mid(Texto, i, n - i)
                ' Each pass takes the text from i up to the next space. Consecutive spaces yield
                ' empty words that keep extra spaces between words, and Trim removes only the
                ' spaces at the ends.
                i = n + 1
                If palavra <> "de" And palavra <> "da" And palavra <> "do" And palavra <> "das" And palavra <> "dos" And palavra <> "a" And palavra <> "e" Then

                    palavra = UCase(Left(palavra, 1)) & LCase(Mid(palavra, 2))

                End If
                frase = frase & " " & palavra
            Loop

            PrimeiraLetraMaiusculaTodas = Trim(frase)

        Catch ex As Exception
            Logerrors(ex)
            PrimeiraLetraMaiusculaTodas = ""
        End Try

    End Function
    ''' <summary>
    ''' Converte uma string de cor em Color
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ColourFromData(ByVal s As String) As Color

        ' Declare return value in case we fail.
        Dim cReturn As Color = Color.Black

        ' Check to see if it's not the broken string.
        s = s.ToLower()
        ' Expects the text form produced by Color.ToString, either "Color [Red]" or "Color [A=255,
        ' R=30, G=144, B=255]"; anything else gives black. The text has already been lower-cased,
        ' so the name and ARGB matches below ignore case.
        If s.StartsWith("color", StringComparison.OrdinalIgnoreCase) = False Then Return cReturn

        ' OK, retrieve the value within the square brackets.
        Dim r As Regex = New Regex("\[(.+?)]")
        ' The lazy group stops at the first closing bracket, so only the text inside the first
        ' pair is used.
        Dim m As Match = r.Match(s)
        If m.Success = False Then Return cReturn

        ' First, check if the value is a KnownColor enum string.
        Dim sColor As String = m.Groups(1).Value
        Dim knArray() As String = [Enum].GetNames(GetType(KnownColor))
        ' Compares the bracket text with every KnownColor name, ignoring case, and takes the first
        ' match; this covers system colors such as ActiveCaption as well as named ones.
        Dim KnownName As String = knArray.FirstOrDefault(Function(kn) String.Compare(kn, sColor, StringComparison.OrdinalIgnoreCase) = 0)

        If Not String.IsNullOrEmpty(KnownName) Then
            ' We found a known color name.
            Return Color.FromName(KnownName)
        End If

        ' We didn't find a color string, so now try as a numeric value instead.
        ' Assume A.R.G.B as pattern.
        r = New Regex("A=(\d+).*?R=(\d+).*?G=(\d+).*?B=(\d+)", RegexOptions.IgnoreCase)
        m = r.Match(sColor)
        If m.Success = False Then Return cReturn

        ' Get each node as an integer and use them to build the colour.
        Dim a As Integer = Integer.Parse(m.Groups(1).Value)
        Dim r1 As Integer = Integer.Parse(m.Groups(2).Value)
        Dim g As Integer = Integer.Parse(m.Groups(3).Value)
        Dim b As Integer = Integer.Parse(m.Groups(4).Value)

        ' The values should all be 255 or below.
        Dim maxValue As Integer = 255
        If a > maxValue OrElse r1 > maxValue OrElse g > maxValue OrElse b > maxValue Then
            ' We didn't get a valid colour.
            Return cReturn
        End If

        ' Success!
        Return Color.FromArgb(a, r1, g, b)

    End Function

    ''' <summary>
    ''' Rebuilds a Font from the text form of Font.ToString, such as "[Font: Name=Segoe UI, Size=9,
    ''' Units=3, GdiCharSet=1, GdiVerticalFont=False]". Each field is found with a case-insensitive
    ''' InStr and cut at the next comma, or at "]" for GdiVerticalFont.
    ''' </summary>
    Public Function ConverteStringFonte(ByVal str1 As String) As System.Drawing.Font

        Dim i As Integer
        Dim nomefonte As String
        Dim tamanho As String
        Dim Unidade As String
        Dim CharSet As String
        Dim Estilo As String
        Dim VertFont As Boolean

        i = InStr(str1, "Name=", CompareMethod.Text)

        If i = 0 Then

            ' Não encontramos o nome da fonte
            nomefonte = "Courier New"
        Else
            'Nome da fonte encontrado!
            nomefonte = Mid(str1, i + 5)
            ' A field that is present must be followed by its delimiter; otherwise InStr returns 0
            ' and Left gets a length of -1 and throws. This applies to Name, Size, Units and
            ' GdiCharSet with a comma, and to GdiVerticalFont with "]".
            i = InStr(nomefonte, ",", CompareMethod.Text)
            nomefonte = Left(nomefonte, i - 1)

        End If

        i = InStr(str1, "Size=", CompareMethod.Text)

        If i = 0 Then

            'Não existe o tamanho da fonte
            tamanho = "8"
        Else
            'O tamanho existe
            tamanho = Mid(str1, i + 5)
            i = InStr(tamanho, ",", CompareMethod.Text)
            ' CInt later turns this text into a whole-number size.
            tamanho = Left(tamanho, i - 1)
        End If

        i = InStr(str1, "Units=", CompareMethod.Text)

        If i = 0 Then

            'nenhuma unidade especificada
            Unidade = "3"
        Else

            Unidade = Mid(str1, i + 6)
            i = InStr(Unidade, ",", CompareMethod.Text)
            Unidade = Left(Unidade, i - 1)
        End If

        i = InStr(str1, "GdiCharSet=", CompareMethod.Text)

        If i = 0 Then
            'O conjunto de caractéres não foi informado
            CharSet = "1"
        Else
            CharSet = Mid(str1, i + 11)
            i = InStr(CharSet, ",", CompareMethod.Text)
            CharSet = Left(CharSet, i - 1)
        End If

        i = InStr(str1, "GdiVerticalFont=", CompareMethod.Text)

        If i = 0 Then
            ' Nenhuma informação de fonte vertical foi informado
            VertFont = False
        Else
            Dim vertstring As String
            vertstring = Mid(str1, i + 16)
            i = InStr(vertstring, "]", CompareMethod.Text)
            vertstring = Left(vertstring, i - 1)
            ' CBool accepts "True" or "False" from the text and throws on other words.
            VertFont = CBool(vertstring)

        End If

        i = InStr(str1, "FontStyle=", CompareMethod.Text)

        If i = 0 Then
            Estilo = "1"
        Else
            ' The style takes everything after "FontStyle=" to the end of the string, so the field
            ' must come last and be followed only by its number for CInt to accept it.
            ' Font.ToString does not write this field, so such text falls back to "1".
            Estilo = Mid(str1, i + 10)
        End If

        ' Each number selects a fixed style combination; for example 6 gives Italic with Underline
        ' and 15 gives all four styles. Both 0 and 1 give Regular, and numbers outside 0–15 also
        ' give Regular.
        Select Case CInt(Estilo)

            Case 0
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Regular, CInt(Unidade), CInt(CharSet), VertFont)
            Case 1
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Regular, CInt(Unidade), CInt(CharSet), VertFont)
            Case 2
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Italic, CInt(Unidade), CInt(CharSet), VertFont)
            Case 3
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, CInt(Unidade), CInt(CharSet), VertFont)
            Case 4
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Underline, CInt(Unidade), CInt(CharSet), VertFont)
            Case 5
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, CInt(Unidade), CInt(CharSet), VertFont)
            Case 6
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline, CInt(Unidade), CInt(CharSet), VertFont)
            Case 7
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline, CInt(Unidade), CInt(CharSet), VertFont)
            Case 8
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 9
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 10
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 11
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 12
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Underline Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 13
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 14
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case 15
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline Or System.Drawing.FontStyle.Strikeout, CInt(Unidade), CInt(CharSet), VertFont)
            Case Else
                Return New System.Drawing.Font(nomefonte, CInt(tamanho), System.Drawing.FontStyle.Regular, CInt(Unidade), CInt(CharSet), VertFont)

        End Select

    End Function

#Region "Tratando os arquivos xml do Treeview"
    ''' <summary>
    ''' Paths are relative, so both files are looked up in the process's current directory. The
    ''' current list is deleted and the backup renamed into its place; with no backup, the list file
    ''' is simply gone afterwards.
    ''' </summary>
    Public Sub ReiniciarXmlTreeview()

        If IO.File.Exists("listadispositivos.xml") Then
            My.Computer.FileSystem.DeleteFile("listadispositivos.xml")
        End If

        If IO.File.Exists("treeview_ti_bkp.xml") Then
            My.Computer.FileSystem.RenameFile("treeview_ti_bkp.xml", "listadispositivos.xml")
        End If

    End Sub
    ''' <summary>
    ''' Resets the tree view to fixed defaults before the saved XML settings are applied on top of
    ''' it by the callers below.
    ''' </summary>
    Public Sub PadraoTreeView(ByVal Controle As TreeView)
        Controle.BackColor = Color.White
        Controle.AccessibleDescription = ""
        Controle.AccessibleName = ""
        Controle.AccessibleRole = AccessibleRole.Default
        Controle.ItemHeight = 32
        Controle.UseWaitCursor = False
        Controle.BorderStyle = BorderStyle.None

        Controle.CheckBoxes = False
        Controle.Cursor = System.Windows.Forms.Cursors.Default
        Controle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Controle.RightToLeftLayout = False
        Controle.AllowDrop = True
        Controle.ContextMenuStrip = Nothing
        Controle.DrawMode = System.Windows.Forms.TreeViewDrawMode.Normal

        Controle.Enabled = True
        Controle.FullRowSelect = True
        Controle.HideSelection = True
        Controle.HotTracking = True

        Controle.Scrollable = True

        Controle.PathSeparator = "\"
        Controle.SelectedImageIndex = 0

        Controle.ShowNodeToolTips = True
        Controle.ShowRootLines = True
        Controle.StateImageList = Nothing
        Controle.TabIndex = 1
        Controle.TabStop = True
        Controle.Visible = True
        Controle.Tag = ""

        Controle.CausesValidation = True

        ' Dock Fill lets the parent layout decide the size, so this Size only holds until layout
        ' runs. A maximum width of 0 means no width limit, and the height limit comes from the
        ' FrmTelaInicial default instance.
        Controle.Size = New System.Drawing.Size(248, 573)
        Controle.MaximumSize = New System.Drawing.Size(0, FrmTelaInicial.Height)
        Controle.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Controle.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Controle.Dock = System.Windows.Forms.DockStyle.Fill
        Controle.MinimumSize = New System.Drawing.Size(0, 0)

    End Sub
    ''' <summary>
    ''' Reads six settings from listadispositivos.xml, converts them into the module fields and
    ''' copies them onto the control.
    ''' </summary>
    Public Sub LerXMLTreeView(ByVal Controle As TreeView)

        Try

            Dim fontname As String
            Dim fontforecolor As String
            Dim fontlinecolor As String
            Dim fontlabeledit As String
            Dim fontshowline As String
            Dim fontshowplusminuns As String

            fontname = LerXML.LerLinhaArquiovoXML("listadispositivos.xml", "*", "Font")
            fontforecolor = LerXML.LerLinhaArquiovoXML("listadispositivos.xml", "*", "ForeColor")
            fontlinecolor = LerXML.LerLinhaArquiovoXML("listadispositivos.xml", "*", "LineColor")
            fontlabeledit = LerXML.LerLinhaArquiovoXML("listadispositivos.xml", "*", "LabelEdit")
            fontshowline = LerXML.LerLinhaArquiovoXML("listadispositivos.xml", "*", "ShowLines")
            fontshowplusminuns = LerXML.LerLinhaArquiovoXML("listadispositivos.xml", "*", "ShowPlusMinus")

            fFontName = ConverteStringFonte(fontname)
            cForeColor = ColourFromData(fontforecolor)
            cLineColor = ColourFromData(fontlinecolor)
            ' Convert.ToBoolean accepts "True" or "False" in any case and returns False for a null
            ' string; any other text throws and sends control to the Catch.
            bLabelEdit = System.Convert.ToBoolean(fontlabeledit)
            bShowLines = System.Convert.ToBoolean(fontshowline)
            bShowPlusMinus = System.Convert.ToBoolean(fontshowplusminuns)

            Controle.Font = fFontName
            Controle.ForeColor = cForeColor
            Controle.LineColor = cLineColor
            Controle.LabelEdit = bLabelEdit
            Controle.ShowLines = bShowLines
            Controle.ShowPlusMinus = bShowPlusMinus

        Catch ex As Exception
            Logerrors(ex)
            ' Recovery swaps in the backup and runs the read again through RestauraTreeViewXML. If
            ' that also fails, the swap deletes the list and finds no backup left, so
            ' RestauraTreeViewXML finds no file and the retries end.
            ReiniciarXmlTreeview()
            RestauraTreeViewXML()
        End Try
    End Sub
    ''' <summary>
    ''' Applies defaults and XML settings to TreeView1 of the FrmTelaInicial default instance, and
    ''' only when the list file exists.
    ''' </summary>
    Public Sub RestauraTreeViewXML()

        If IO.File.Exists("listadispositivos.xml") Then
            PadraoTreeView(FrmTelaInicial.TreeView1)
            LerXMLTreeView(FrmTelaInicial.TreeView1)
        End If

    End Sub
    ''' <summary>
    ''' Runs the same default-then-XML sequence on any tree view with no file check; a missing or
    ''' unreadable file is handled by LerXMLTreeView's Catch.
    ''' </summary>
    Public Sub AlterarTreeViewXML(ByVal Controle As TreeView)

        PadraoTreeView(Controle)
        LerXMLTreeView(Controle)

    End Sub
#End Region


    ''' <summary>
    ''' Copies the image and paints FrameColor over the part outside an ellipse inset by percent of
    ''' each half-dimension, so the image shows through a round window. The caller owns the returned
    ''' bitmap.
    ''' </summary>
    Public Function RoundFrame(img As Image, FrameColor As Color, percent As Byte) As Bitmap
        Dim bmp As New Bitmap(img)
        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim gp As New Drawing2D.GraphicsPath
        Dim gb As New SolidBrush(FrameColor)

        gp.AddRectangle(New Rectangle(0, 0, bmp.Width, bmp.Height))

        ' percent / 100 is floating-point division, so the inset scales smoothly: a 200×100 image
        ' at 10 gives x = 10 and y = 5, and an ellipse of 179×89 at (10, 5).
        Dim x As Integer = CInt(percent / 100 * (bmp.Width / 2))
        Dim y As Integer = CInt(percent / 100 * (bmp.Height / 2))

        gp.AddEllipse(New Rectangle(x, y, bmp.Width - x * 2 - 1, bmp.Height - y * 2 - 1))
        ' The path holds the full rectangle and the ellipse, and the default alternate fill mode
        ' fills only the area between them, leaving the ellipse interior untouched.
        g.FillPath(gb, gp)
        gb.Dispose()
        g.Dispose()
        Return bmp
    End Function

#Region " Usage - doação"

    ''' <summary>
    ''' Opens a fixed donation page through the shell's "open" verb with a maximized window; the
    ''' process object is not kept after Start.
    ''' </summary>
    Public Sub DoacaoPagSeguro()
        Dim url As String
        url = "https://pag.ae/YOUR_PAYMENT_LINK_ID"
        Dim myProcess As New Process()
        Dim startInfo As New ProcessStartInfo(url)
        startInfo.WindowStyle = ProcessWindowStyle.Maximized
        startInfo.Verb = "open"
        myProcess.StartInfo = startInfo
        myProcess.Start()

    End Sub
    ''' <summary>
    ''' Same launch steps as DoacaoPagSeguro with a different donation page whose query string is
    ''' already URL-encoded.
    ''' </summary>
    Public Sub DoacaoPayPal()
        Dim url As String
        url = "https://www.paypal.com/donate/?business=YOUR_PAYPAL_BUSINESS_ID&item_name=Gerenciador+de+Conex%C3%A3o+Remota&currency_code=BRL"

        Dim myProcess As New Process()
        Dim startInfo As New ProcessStartInfo(url)
        startInfo.WindowStyle = ProcessWindowStyle.Maximized
        startInfo.Verb = "open"
        myProcess.StartInfo = startInfo
        myProcess.Start()
    End Sub

#End Region

    ' Extrair somente o nome do arquivo com extenção
    Function GetFileNameFromURL(ByVal URL As String) As String
        ' Returns the text after the last "/": "dir/sub/setup.zip" gives "setup.zip", and any
        ' query text stays, so "a/b.zip?x=1" gives "b.zip?x=1". Without a slash, LastIndexOf is -1
        ' and the whole string comes back.
        Try
            Return URL.Substring(URL.LastIndexOf("/") + 1)
        Catch ex As Exception
            ' A null URL makes the call throw, and the same null is returned.
            Return URL
        End Try
    End Function


End Module
