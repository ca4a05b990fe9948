Option Compare Text

Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Writes file-type keys under HKEY_CLASSES_ROOT, so every method here needs write access there.
''' </summary>
Module associar

    Public Declare Sub SHChangeNotify Lib "shell32.dll" ( _
    ByVal wEventId As Int32, _
    ByVal uFlags As Int32, _
    ByVal dwItem1 As Int32, _
    ByVal dwItem2 As Int32)


    ''' <summary>
    ''' Points extension at className, className at description, and className\Shell\Open\Command at
    ''' the program. Example: ("sybevan", "A", "d", "p.exe") writes .sybevan = A, A = d, command = p.exe
    ''' "%1". Returns False if any write throws, and keys written before that stay.
    ''' </summary>
    Public Function CreateFileAssociation(ByVal extension As String, ByVal className As String, ByVal description As String, ByVal exeProgram As String) As Boolean
        ' An empty extension makes Substring throw here, outside the Try, so it raises instead of
        ' returning False.
        If extension.Substring(0, 1) <> "." Then
            extension = "." & extension
        End If

        Dim regKey As RegistryKey = Nothing
        Dim regKey2 As RegistryKey = Nothing
        Dim regKey3 As RegistryKey = Nothing

        Try
            regKey = Registry.ClassesRoot.CreateSubKey(extension)
            regKey.SetValue("", className)

            regKey2 = Registry.ClassesRoot.CreateSubKey(className)
            regKey2.SetValue("", description)

            regKey3 = Registry.ClassesRoot.CreateSubKey(className & "\Shell\Open\Command")
            ' %1 is quoted so a path with spaces reaches the program as one argument; exeProgram
            ' is written as given.
            regKey3.SetValue("", exeProgram & " ""%1""")
        Catch ex As Exception
            Return False
        Finally
            If regKey IsNot Nothing Then
                regKey.Close()
            End If

            If regKey2 IsNot Nothing Then
                regKey2.Close()
            End If

            If regKey3 IsNot Nothing Then
                regKey3.Close()
            End If
        End Try

        ' SHCNE_ASSOCCHANGED makes Explorer reread associations; reached only when all writes
        ' succeeded.
        SHChangeNotify(&H8000000, 0, 0, 0)

        Return True
    End Function

    Public Sub AssociarArquivos()
        My.Computer.Registry.ClassesRoot.CreateSubKey(".sybevan").SetValue("", "GRC", RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.CreateSubKey("GRC\shell\open\command").SetValue("", Application.ExecutablePath & " ""%l"" ", RegistryValueKind.String)
    End Sub


    ''' <summary>
    ''' The extension is written as given; unlike CreateFileAssociation, no leading dot is added.
    ''' </summary>
    Public Sub SetFileType(ByVal extension As String, ByVal FileType As String)
        Dim Registry As RegistryKey
        Dim Key As RegistryKey

        Registry = Microsoft.Win32.Registry.ClassesRoot

        '//Sets file extension (e.g. PDF)
        Key = Registry.CreateSubKey(extension)
        Key.SetValue("", FileType)
    End Sub

    Public Sub SetFileDescription(ByVal FileType As String, ByVal Description As String)
        Dim Registry As RegistryKey
        Dim Key As RegistryKey

        Registry = Microsoft.Win32.Registry.ClassesRoot

        '//Sets file description (not shown anywhere by default, but referenced by other keys)
        Key = Registry.CreateSubKey(FileType)
        Key.SetValue("", Description)
    End Sub

    Public Sub AddAction(ByVal FileType As String, ByVal Verb As String, ByVal ActionDescription As String)
        Dim Registry As RegistryKey
        Dim Key As RegistryKey

        Registry = Microsoft.Win32.Registry.ClassesRoot

        '//Adds an action to the verbs list for extension type
        Key = Registry.OpenSubKey(FileType, True).CreateSubKey("Shell").CreateSubKey(Verb)
        Key.SetValue("", ActionDescription)
    End Sub

    Public Sub SetExtensionCommandLine(ByVal Command As String, ByVal FileType As String, ByVal CommandLine As String, Optional ByVal Name As String = "")
        Dim Registry As RegistryKey
        Dim Key As RegistryKey

        Registry = Microsoft.Win32.Registry.ClassesRoot

        '//Sets the command line to set in the registry
        Key = Registry.OpenSubKey(FileType).OpenSubKey("Shell").OpenSubKey(Command, True).CreateSubKey("Command")
        Key.SetValue(Name, CommandLine)
    End Sub

    Public Sub SetDefaultAction(ByVal FileType As String, ByVal Verb As String)
        Dim Registry As RegistryKey
        Dim Key As RegistryKey

        Registry = Microsoft.Win32.Registry.ClassesRoot

        '//Sets the default action to perform on double-click
        Key = Registry.OpenSubKey(FileType).OpenSubKey("Shell", True)
        Key.SetValue("", Verb)
    End Sub

    Public Sub SetDefaultIcon(ByVal FileType As String, ByVal Icon As String)
        Dim Registry As RegistryKey
        Dim Key As RegistryKey

        Registry = Microsoft.Win32.Registry.ClassesRoot

        '//Sets the icon use for the FileType
        Key = Registry.OpenSubKey(FileType, True).CreateSubKey("DefaultIcon")
        Key.SetValue("", Icon)
    End Sub

End Module
