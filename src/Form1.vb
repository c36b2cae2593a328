' Scans a chosen folder and builds a TreeView in which each folder node shows its name and total
' size, with siblings ordered largest first. folderSize adds one myNode per readable folder and
' sums file lengths into its size property, whose setter pushes every change up to the ancestor
' nodes, so totals grow while DoEvents keeps the form responsive. The shared cancel flag is set by
' Button3, by closing the form, or by a node passing 250 MB, and it makes each recursion level
' return early. The finished flag and the button states keep a new scan from starting while one is
' running.
Imports System.IO

Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private finished As Boolean = False 'flag == true when finished regurgitate
    Public cancel As Boolean = False 'flag == when screen close

    Public Declare Ansi Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer

    ''' <summary>
    ''' Load fires before the form is visible, so Me.Show runs before the scan to let the tree fill
    ''' on screen; finished is set even if the folder dialog is cancelled, so Button4 can still
    ''' start a scan.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim about As New frmAbout
        about.ShowInTaskbar = True
        about.ShowDialog(Me)
        Dim hicon As Icon, small As IntPtr
        ExtractIconEx("shell32.dll", 3, Nothing, small, 1)
        hicon = Icon.FromHandle(small)
        ' The first extracted icon is the default node image and the second, index 1, is used for
        ' selected nodes.
        ImageList1.Images.Add(hicon)
        ExtractIconEx("shell32.dll", 4, Nothing, small, 1)
        hicon = Icon.FromHandle(small)
        ImageList1.Images.Add(hicon)
        TreeView1.SelectedImageIndex = 1
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim di As DirectoryInfo = New DirectoryInfo(FolderBrowserDialog1.SelectedPath)
            Me.Show()
            Me.Focus()
            folderSize(di, TreeView1.Nodes)
            Button1.Enabled = True
        End If
        finished = True
        Button3.Enabled = False
        Button2.Enabled = True
        Button4.Enabled = True
    End Sub

    'sums up contents of directory, adds that to parent
    Private Function folderSize(ByRef directory As DirectoryInfo, ByRef nodes As TreeNodeCollection) As Double
        Dim files As FileInfo()
        Try
            files = directory.GetFiles() 'gets all ffiles in this dir
        Catch ex As UnauthorizedAccessException
            Return 0 'a folder that can't be read is left out of the tree
        End Try
        ' The node is added before any size is set, so its Parent is already in place and each
        ' size change reaches the ancestors.
        Dim node As New myNode(directory.Name, Me) 'creates node using the dir's name
        nodes.Add(node) 'adds node to parents subtree
        ' Setting 0 adds nothing to the parent but writes the initial "name - 0 bytes" text.
        node.size = 0 'sets nodes size
        Dim f As FileInfo
        For Each f In files  'sums up file sizes
            ' Each addition goes through the setter, so a 1000-byte file in C under B under A
            ' raises C, B and A by 1000 each.
            node.size += f.Length
            System.Windows.Forms.Application.DoEvents()
            ' On cancel the partly summed node stays in the tree; callers here ignore the returned
            ' value.
            If cancel Then Return 0
        Next f
        Dim dirs As DirectoryInfo() = directory.GetDirectories()
        Dim d As DirectoryInfo
        For Each d In dirs
            ' A linked folder is not followed: a link to a folder above would be scanned without end.
            If (d.Attributes And FileAttributes.ReparsePoint) = 0 Then folderSize(d, node.Nodes) 'recursive call to get inner directorys
            If cancel Then Return 0
        Next d

        'find place to move node
        nodes.Remove(node)
        Dim enmr As System.Collections.IEnumerator = nodes.GetEnumerator
        Dim myLoop As Boolean = False 'flag to exit for loop
        While enmr.MoveNext And Not myLoop
            ' The cast holds because folderSize only ever adds myNode objects.
            Dim cmp As myNode = CType(enmr.Current, myNode) 'getst node
            If node.size > cmp.size Then 'dertimines if node is bigger
                nodes.Insert(cmp.Index, node) 'if it is bigger, then add it to the tree
                myLoop = True 'stop loop
            End If
        End While
        If Not myLoop Then nodes.Add(node) '(if loop terminated normally, then gone throuhg whole tree, then node is smallest)
        System.Windows.Forms.Application.DoEvents()
        Return node.size
    End Function

#Region " Saving/writing trees "

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        MessageBox.Show("The Registered version of SizeUpDirectories allows " & _
         "you to save and load trees so you don't have to rebuild them each time.", "Unregistered Version")
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        MessageBox.Show("The Registered version of SizeUpDirectories allows " & _
        "you to save and load trees so you don't have to rebuild them each time.", "Unregistered Version")
    End Sub

#End Region

#Region " Cancel "

    ''' <summary>
    ''' Setting cancel makes a scan still running inside DoEvents unwind.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ab As frmAbout = New frmAbout
        ab.ShowDialog(Me)
        cancel = True
    End Sub

    ''' <summary>
    ''' Takes effect at the next cancel check in folderSize, which runs because DoEvents dispatches
    ''' this click mid-scan.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        cancel = True
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' The finished check stops a second scan from starting inside the DoEvents of a running
        ' one.
        If finished AndAlso FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Button1.Enabled = False
            Button2.Enabled = False
            Button4.Enabled = False
            TreeView1.Nodes.Clear()
            finished = False
            Button3.Enabled = True
            ' Cleared before scanning, or a leftover cancel would end the new scan at once.
            cancel = False
            Dim di As DirectoryInfo = New DirectoryInfo(FolderBrowserDialog1.SelectedPath)
            folderSize(di, TreeView1.Nodes)
            finished = True
            Button3.Enabled = False
            Button1.Enabled = True
            Button2.Enabled = True
            Button4.Enabled = True
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim ab As frmAbout = New frmAbout
        ab.ShowDialog(Me)
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' The default button is No, so Enter does not close the form.
        If MessageBox.Show("Are you sure you want to exit?", "Closing SizeUpDirectories", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

#End Region

End Class

Public Class myNode
    Inherits TreeNode

    ''' <summary>
    ''' The setter passes only the difference to the parent, which repeats it upward: a child going
    ''' from 100 to 250 adds 150 to every ancestor.
    ''' </summary>
    Public Property size() As Double
        Get
            Return dblSize
        End Get
        Set(ByVal Value As Double)
            If Me.Parent IsNot Nothing Then
                CType(Me.Parent, myNode).size += (Value - dblSize)
            End If
            dblSize = Value
            Me.Text = strName & " - " & formatSize(dblSize)

            ' The limit is 262,144,000 bytes; ancestors are updated before this check, so a larger
            ' ancestor reaches it first.
            If dblSize > 250 * Math.Pow(2, 20) Then
                MessageBox.Show("The unregistered version of SizeUpDirectories only" & _
                 " supports directories up to a size of 250MB. To examine larger directories, please purchase" & _
                 " the registered version.", "Unregistered Version")
                frmPform.cancel = True
            End If
        End Set
    End Property

    Public Sub New(ByVal name As String, ByRef pForm As Form1)
        MyBase.New(name)
        strName = name
        frmPform = pForm
    End Sub

    Private dblSize As Double = 0
    Private strName As String

    Private frmPform As Form1

    ''' <summary>
    ''' Divides by 1024 until below 1024, with count picking the prefix: 1,500,000 becomes 1464.84,
    ''' then 1.43, giving "1.43 MB"; under 1024 it gives a whole count such as "1 byte" or "900
    ''' bytes".
    ''' </summary>
    Private Function formatSize(ByVal size As Double) As String
        Dim letters() As Char = {"k"c, "M"c, "G"c, "T"c, "P"c, "E"c}
        Dim count As Integer = -1
        Dim val As String

        Do While size >= 1024
            size /= 1024
            count += 1
        Loop

        If count >= 0 Then
            val = Format(size, "n") & " " & letters(count) & "B"
        Else
            val = Format(size, "#,##0") & " byte"
            If size <> 1 Then val &= "s"
        End If

        Return val
    End Function

End Class
