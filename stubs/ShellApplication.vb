' Stand-in for the Windows Shell's "Shell.Application" object, which Form1.Button1 creates with
' CreateObject. Compiled into the program only where the OS is not Windows. It holds just the members
' that Button1 calls: BrowseForFolder(...).Items.Item.Path.
<System.Runtime.InteropServices.ProgId("Shell.Application")>
Public Class ShellApplication

    ''' <summary>
    ''' Shows a folder chooser with the given title. Returns the chosen folder, or Nothing on cancel.
    ''' </summary>
    Public Function BrowseForFolder(hwnd As Object, title As String, options As Integer, rootFolder As Object) As Object
        Using chooser As New FolderBrowserDialog()
            chooser.Description = title
            If chooser.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return New ShellFolder(chooser.SelectedPath)
        End Using
    End Function
End Class

''' <summary>
''' The chosen folder. It stands for the Shell's Folder, its Items and the FolderItem of the folder itself.
''' </summary>
Public Class ShellFolder
    Public ReadOnly Property Path As String

    Public Sub New(folderPath As String)
        Path = folderPath
    End Sub

    Public Function Items() As ShellFolder
        Return Me
    End Function

    Public Function Item() As ShellFolder
        Return Me
    End Function
End Class
