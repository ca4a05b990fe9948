''' <summary>
''' Writes a text report of an exception to console.log next to the executable, and starts a new
''' file once the old one is over 500000 bytes. Logerrors builds the whole report in memory first: a
''' header, the host, user info, the exception type, source, message, stack trace, Data values, type
''' GUID and assembly. It then writes the report in one call. Any exception raised while logging is
''' caught and dropped, so callers never see one. ChangeLog lowercases the stack trace and rewrites
''' its folder names and file extensions through a fixed chain of replacements.
''' </summary>
Module ErrorLogs
    Public Sub Logerrors([error] As Exception)
        Try
            Dim logtime As String = Now.ToLongDateString
            Dim logfile As String = Application.StartupPath & "\console.log"
            Dim logstring As String = ""

            logstring += "***********************************************************************************" + vbNewLine
            logstring += "*** " + Application.ProductName + vbNewLine
            logstring += "*** " + Application.ProductVersion + vbNewLine
            logstring += "*** " + Now.ToShortDateString() + "  " + Now.ToShortTimeString() + vbNewLine
            logstring += "*** THREAD ERROR" + vbNewLine
            logstring += "Computer: " + Net.Dns.GetHostName() + vbNewLine
            LogString += GetUserInfo()
            logstring += "Called from : " + [error].GetType().FullName + vbNewLine
            logstring += "InterFunctionCall : " + [error].Source + vbNewLine
            logstring += "Message : " + [error].Message + vbNewLine
            ' An exception that was never thrown has no StackTrace, so an empty text is passed to
            ' ChangeLog instead.
            logstring += "StackTrace : " + ChangeLog(If([error].StackTrace, "")) + vbNewLine
            ' Each value in the exception's Data dictionary goes on its own tab-indented line, and
            ' the keys are not written.
            For Each item In [error].Data.Values
                logstring += vbTab & item & vbNewLine
            Next
            logstring += "GUID : " + [error].GetType().GUID.ToString + vbNewLine
            logstring += "Module : " + [error].GetType().Module.Assembly.FullName + vbNewLine

            ' The size check runs before the write, so a 600000-byte log is deleted and the new
            ' file holds only this report.
            If System.IO.File.Exists(logfile) Then
                Dim logSize As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(logfile)
                Dim logsizeKB As Integer = logSize.Length
                If logsizeKB > 500000 Then
                    My.Computer.FileSystem.DeleteFile(logfile)
                End If
            End If

            ' Exists is checked again because the step above may have just deleted the file.
            If System.IO.File.Exists(logfile) Then
                'append line   
                Using writer As New System.IO.StreamWriter(logfile, True)
                    writer.WriteLine(logstring)
                End Using
            Else
                'create new version
                Dim writer As System.IO.StreamWriter = System.IO.File.CreateText(logfile)
                writer.WriteLine(logstring)
                writer.Close()
            End If

        Catch
            'Aqui não iremos fazer uma notificação para o usuário. A função dele é fazer log.
        End Try

    End Sub


    ''' <summary>
    ''' Replacements run in order on lowercased text, so later patterns see earlier output, and they
    ''' match substrings anywhere. For example, "frmmain.vb" becomes "frmmain.class" and then
    ''' "~\$_Form\main.class". A Nothing argument would throw, which is why the caller passes an
    ''' empty text instead.
    ''' </summary>
    Public Function ChangeLog(Texto As String) As String
        Dim mudaCaminho As String = ""

        mudaCaminho = Texto.ToLower
        mudaCaminho = mudaCaminho.Replace("c:\devuser\vb\sybevan\novolayout\", "\~\_source\")
        mudaCaminho = mudaCaminho.Replace(".vb", ".class")
        mudaCaminho = mudaCaminho.Replace(".dll", ".pack")
        mudaCaminho = mudaCaminho.Replace(".xml", ".json")
        mudaCaminho = mudaCaminho.Replace(".exe", ".com")
        mudaCaminho = mudaCaminho.Replace(".ini", ".md")
        mudaCaminho = mudaCaminho.Replace("frm", "~\$_Form\")
        mudaCaminho = mudaCaminho.Replace("appcloud", "$_AC\")
        mudaCaminho = mudaCaminho.Replace("banco de dados", "$_DB\")
        mudaCaminho = mudaCaminho.Replace("bin", "$_B\")
        mudaCaminho = mudaCaminho.Replace("capturartela", "$_CT\")
        mudaCaminho = mudaCaminho.Replace("classes", "$_Class\")
        mudaCaminho = mudaCaminho.Replace("controle", "$_Control\")
        mudaCaminho = mudaCaminho.Replace("editorsql", "$_Editor")
        mudaCaminho = mudaCaminho.Replace("formularios", "$_Form\")
        mudaCaminho = mudaCaminho.Replace("funcoes", "$_Functions\")
        mudaCaminho = mudaCaminho.Replace("idiomas", "$_Id\")
        mudaCaminho = mudaCaminho.Replace("login", "$_Lg\")
        mudaCaminho = mudaCaminho.Replace("plugins", "$_Pg\")
        mudaCaminho = mudaCaminho.Replace("principal", "$_Main\")
        mudaCaminho = mudaCaminho.Replace("telas de aviso", "$_Warning\")
        ' Many replacements end in a backslash, which can leave doubled separators. This single
        ' pass turns each pair into one.
        mudaCaminho = mudaCaminho.Replace("\\", "\")

        Return mudaCaminho
    End Function
End Module
