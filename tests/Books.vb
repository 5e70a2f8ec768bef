Imports System.IO

''' <summary>Book files and library rows for the tests, added as the scan adds them.</summary>
Friend Module Books

    ''' <summary>A new folder under the temporary folder.</summary>
    Friend Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "elib-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Writes the file and adds it to the library; returns its BookId.</summary>
    Friend Function Add(ByVal folder As String, ByVal name As String, Optional ByVal size As Integer = 10) As Integer
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllBytes(file, New Byte(size * 1000 - 1) {})
        Assert.True(ModDB.DB_AddBook(Path.GetFileNameWithoutExtension(file), file, ModDB.GetFileSize(file)))
        Return ModDB.GetBookIdFromFilename(file)
    End Function

    ''' <summary>Selects the tree node, as a click does, and returns the books listed.</summary>
    Friend Function Show(ByVal f As Form1, ByVal node As TreeNode) As List(Of Integer)
        f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
        f.TreeView1.SelectedNode = node
        Return f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)).ToList()
    End Function

    ''' <summary>The node of a collection, by its id.</summary>
    Friend Function Node(ByVal f As Form1, ByVal collectionId As Integer) As TreeNode
        Return f.TreeView1.Nodes.Find(collectionId.ToString(), True).First()
    End Function

    ''' <summary>Selects exactly these books in the list.</summary>
    Friend Sub SelectBooks(ByVal f As Form1, ParamArray ids() As Integer)
        For Each item As ListViewItem In f.ListView1.Items
            item.Selected = ids.Contains(CInt(item.Tag))
        Next
    End Sub

    ''' <summary>Calls a protected event raiser (OnDoubleClick, OnClick, ...) of a control.</summary>
    Friend Sub Raise(ByVal target As Control, ByVal raiser As String, ByVal e As EventArgs)
        target.GetType().GetMethod(raiser, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>How often the desktop was asked to open this path; waits a while for the count.</summary>
    Friend Function TimesOpened(ByVal what As String, ByVal expected As Integer) As Integer
        Dim count As Integer = 0
        For i As Integer = 1 To 50
            If File.Exists(Program.Opened) Then count = File.ReadAllLines(Program.Opened).Count(Function(l) l = what)
            If count >= expected Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return count
    End Function

    Friend Function Row(ByVal id As Integer) As DataRow
        Return ModDB.GetBookRowbyID(id)
    End Function

End Module
