''' <summary>
''' Exercises Form1's private folder scan and the size-tracking myNode with xUnit facts. Each test
''' builds files under its own random temp folder, runs the scan by reflection into the form's
''' TreeView nodes, and compares the node texts. The form and the temp folder belong to one test
''' instance and are removed in Dispose. The permissions test calls libc directly to change modes,
''' create a link and switch the effective user.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so every test gets a fresh, empty folder.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New Form1()

    Public Sub New()
        ' The size text is written in the current culture.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' This runs after the locked folder's mode has been restored, so the recursive delete can
        ' enter it.
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    Private Sub MakeFile(ByVal name As String, ByVal length As Integer)
        Dim full As String = Path.Combine(root, name)
        Directory.CreateDirectory(Path.GetDirectoryName(full))
        ' An upper bound of length - 1 gives exactly length zero bytes, e.g. 100 gives bytes 0 to
        ' 99.
        File.WriteAllBytes(full, New Byte(length - 1) {})
    End Sub

    ' Runs Form1's own scan of a folder under root into the form's tree, as Start... does.
    Private Function Scan(ByVal name As String) As TreeNodeCollection
        Dim nodes As TreeNodeCollection = CType(form.Controls("TreeView1"), TreeView).Nodes
        ' folderSize is not public, so it is found with the Instance and NonPublic flags and given
        ' the folder and the collection to fill.
        GetType(Form1).GetMethod("folderSize", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(form, New Object() {New DirectoryInfo(Path.Combine(root, name)), nodes})
        Return nodes
    End Function

    Private Shared Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub ScanNamesEachFolderWithItsTotalLargestFirst()
        MakeFile("top/file", 100)
        MakeFile("top/small/file", 10)
        MakeFile("top/big/file", 300)
        MakeFile("top/big/inner/file", 50)
        Directory.CreateDirectory(Path.Combine(root, "top/empty"))

        Dim nodes As TreeNodeCollection = Scan("top")

        ' 100 + 10 + 300 + 50 = 460 for top and 300 + 50 = 350 for big; children are ordered
        ' largest first, so the empty folder comes last.
        Assert.Equal({"top - 460 bytes"}, Texts(nodes))
        Assert.Equal({"big - 350 bytes", "small - 10 bytes", "empty - 0 bytes"}, Texts(nodes(0).Nodes))
        Assert.Equal({"inner - 50 bytes"}, Texts(nodes(0).Nodes(0).Nodes))
    End Sub

    Private Declare Function chmod Lib "libc" (ByVal path As String, ByVal mode As Integer) As Integer
    Private Declare Function symlink Lib "libc" (ByVal target As String, ByVal link As String) As Integer
    Private Declare Function seteuid Lib "libc" (ByVal euid As Integer) As Integer

    <Fact>
    Public Sub ScanLeavesOutAFolderItCannotReadAndDoesNotFollowALinkedOne()
        MakeFile("top/file", 100)
        MakeFile("top/locked/file", 10)
        MakeFile("other/file", 50)
        symlink(Path.Combine(root, "other"), Path.Combine(root, "top/link"))
        chmod(Path.Combine(root, "top/locked"), 0)
        Dim nodes As TreeNodeCollection
        seteuid(65534) ' root reads every folder, so the scan runs as nobody
        Try
            nodes = Scan("top")
        Finally
            seteuid(0)
            ' The user is switched back to root first, because nobody cannot change the mode of a
            ' folder it does not own.
            chmod(Path.Combine(root, "top/locked"), &O755)
        End Try

        ' Only top's own file counts: neither the 10 locked bytes nor the 50 linked bytes are
        ' included.
        Assert.Equal({"top - 100 bytes"}, Texts(nodes))
        Assert.Empty(nodes(0).Nodes)
    End Sub

    <Fact>
    Public Sub AFolderLargerThanOneScannedBeforeItGoesInFront()
        MakeFile("small/file", 10)
        MakeFile("big/file", 20)
        Scan("small")

        ' Both scans fill the same collection, and the 20-byte folder is placed before the 10-byte
        ' one.
        Assert.Equal({"big - 20 bytes", "small - 10 bytes"}, Texts(Scan("big")))
    End Sub

    <Fact>
    Public Sub CancelStopsTheScanWithAPartialTotal()
        MakeFile("top/one", 100)
        MakeFile("top/two", 100)
        MakeFile("top/sub/file", 100)
        form.cancel = True

        Dim nodes As TreeNodeCollection = Scan("top")

        ' The flag is set before the scan, and only one 100-byte file is counted with no subfolder
        ' node.
        Assert.Equal({"top - 100 bytes"}, Texts(nodes))
        Assert.Empty(nodes(0).Nodes)
    End Sub

    <Fact>
    Public Sub ASizeSetOnAChildReachesEveryAncestor()
        Dim grandparent As New myNode("a", form), parent As New myNode("b", form), child As New myNode("c", form)
        grandparent.Nodes.Add(parent)
        parent.Nodes.Add(child)
        parent.size = 10
        child.size = 5
        child.size = 7

        ' Changing 5 to 7 leaves the parent at 10 + 7 = 17, not 22, so only the difference is
        ' passed up.
        Assert.Equal(17, parent.size)
        Assert.Equal("a - 17 bytes", grandparent.Text)
    End Sub

    <Fact>
    Public Sub TheSizeTextCountsBytesThenKilobytesAndUp()
        Dim node As New myNode("n", form)
        Dim texts As New List(Of String)
        For Each size As Double In {1, 0, 1023, 1536, 1.5 * 2 ^ 20}
            node.size = size
            texts.Add(node.Text)
        Next

        ' 1536 / 1024 gives 1.50 kB; a size of 1 takes the singular; the comma comes from the
        ' invariant culture.
        Assert.Equal({"n - 1 byte", "n - 0 bytes", "n - 1,023 bytes", "n - 1.50 kB", "n - 1.50 MB"}, texts)
    End Sub

End Class
