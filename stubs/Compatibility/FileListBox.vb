' Stand-in for the FileListBox of the VB6 compatibility library, which is not on this machine and
' that no registry serves. It is built as Microsoft.VisualBasic.Compatibility.dll and holds only
' what import.exe uses: Path, Pattern and System. Items holds the names of the files in Path that
' match Pattern, compared without regard to case as on Windows.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Class FileListBox
        Inherits System.Windows.Forms.ListBox

        Private m_path As String = ""
        Private m_pattern As String = "*.*"
        Private m_system As Boolean

        ' The folder whose files are listed. Windows separators are taken, and an unset path
        ' lists the current folder.
        Public Property Path() As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                m_path = If(value, "")
                FillList()
            End Set
        End Property

        ' One or more patterns with * and ?, split by ;
        Public Property Pattern() As String
            Get
                Return m_pattern
            End Get
            Set(ByVal value As String)
                m_pattern = If(value, "")
                FillList()
            End Set
        End Property

        ' Whether files with the System attribute are listed.
        Public Property System() As Boolean
            Get
                Return m_system
            End Get
            Set(ByVal value As Boolean)
                m_system = value
                FillList()
            End Set
        End Property

        Private Sub FillList()
            Items.Clear()
            Dim folder As String = m_path.Replace("\"c, Global.System.IO.Path.DirectorySeparatorChar)
            If folder = "" Then folder = "."
            If Not Global.System.IO.Directory.Exists(folder) Then Exit Sub
            Dim names As New Global.System.Collections.Generic.List(Of String)
            For Each file As String In Global.System.IO.Directory.GetFiles(folder)
                If Not m_system AndAlso (Global.System.IO.File.GetAttributes(file) And Global.System.IO.FileAttributes.System) <> 0 Then Continue For
                Dim name As String = Global.System.IO.Path.GetFileName(file)
                For Each one As String In m_pattern.Split(";"c)
                    ' On Windows *.* also takes names without a dot.
                    If one.Trim() = "*.*" Then one = "*"
                    If LCase(name) Like LCase(one.Trim()) Then
                        names.Add(name)
                        Exit For
                    End If
                Next
            Next
            names.Sort(Global.System.StringComparer.OrdinalIgnoreCase)
            Items.AddRange(names.ToArray())
        End Sub
    End Class
End Namespace
