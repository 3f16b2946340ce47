' A dialog for picking one eBay category of a site from a tree. The categories come from the
' environment's stored list. They are grouped by parent id and built recursively into TreeNode
' arrays, which are cached per site in a shared table. Each form shows clones of the cached nodes,
' dropping any node that does not carry a category. OK accepts only a leaf and keeps that node, so
' SelectedCategory still answers after the form has closed. Typing an id selects the matching
' node, and selecting a node fills in the id and name boxes.
Imports System.Web.UI
Imports eBay.SDK
Imports eBay.SDK.Attributes
Imports eBay.SDK.Util
Imports eBay.SDK.Model
Imports eBay.SDK.Integration
Imports eBay.SDK.Enumeration
Imports eBay.SDK.API

Public Class frmEbay_CategorySelect
    Inherits System.Windows.Forms.Form

#Region " ** Variables ** "
    Private Structure oSCHEMA_TYPE
        Dim ColumnName As String
        Dim DataType As Type
        Dim ColumnOrdinal As String
        Dim ColumnSize As String
    End Structure

    Private Shared oApp_EbayCategory As New globalClass
    Private db_ADS_Connection               As Advantage.Data.Provider.AdsConnection
    Private _dt_Data                        As Advantage.Data.Provider.AdsExtendedReader
    Private dtSCHEMA                        As System.Data.DataTable
    Private hashSCHEMA                      As Hashtable

    ''' <summary>
    ''' Indexes into the tree's image list. CreateTreeNode gives a leaf IMG_ATTR when its CS has a
    ''' nonzero CSId and IMG_CAT otherwise, and gives a category with children IMG_FOLDER.
    ''' </summary>
    Const IMG_ATTR As Integer = 0
    Const IMG_FOLDER As Integer = 1
    Const IMG_CAT As Integer = 2
    Const IMG_NONE As Integer = 3

    ''' <summary>
    ''' Shared by every instance and keyed by site. Each value is the array of root nodes, and every
    ''' read and write locks on the table itself.
    ''' </summary>
    Private Shared mCatTreeCatch As New Hashtable()
    Private mSiteId As eBay.SDK.Model.SiteIdEnum
    Private mEnv As eBay.SDK.Integration.IEnvironment
    ' The node confirmed with OK. Under Mono the tree of a closed dialog has lost its handle and
    ' no longer reports its selected node.
    Private mPickedNode As TreeNode


#End Region

    ''' <summary>
    ''' The category tree of siteId, from the categories stored for the eBay module's environment.
    ''' bReload drops the site's cached tree first, so the stored categories are read again.
    ''' </summary>
    Public Sub New(ByVal siteId As SiteIdEnum, ByVal bReload As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mSiteId = siteId
        mEnv = TApp.IT.Environment
        ' The cache entry is removed before LoadCategories runs, so the lookup misses and the tree
        ' is rebuilt from the stored categories.
        If bReload Then
            ResetCategoriesCache(siteId)
        End If
        LoadCategories()
    End Sub

    ''' <summary>
    ''' Fills the tree with the site's categories. A site's tree is built once and kept in
    ''' mCatTreeCatch; each form shows its own copy of it.
    ''' </summary>
    Private Sub LoadCategories()
        Dim cached As TreeNode()

        SyncLock mCatTreeCatch
            ' A Hashtable returns Nothing for a missing key, which is the cache-miss case.
            cached = CType(mCatTreeCatch(mSiteId), TreeNode())
            If cached Is Nothing Then
                ' The tree is built inside the lock, so two forms opening for the same site at
                ' once build it only once.
                cached = BuildCategoryTree(mEnv.LoadAllCategories(mSiteId))
                mCatTreeCatch(mSiteId) = cached
            End If
        End SyncLock

        categories.BeginUpdate()
        categories.Nodes.Clear()
        ' A TreeNode can belong to only one TreeView, so the cached nodes are cloned with their
        ' children and never added directly.
        For Each node As TreeNode In ConvertNodeArray(cached)
            categories.Nodes.Add(node)
        Next
        categories.EndUpdate()
    End Sub

    ''' <summary>
    ''' The top categories with the categories below them. A top category (level 1) is its own
    ''' parent; here the top categories hang under the key 0.
    ''' </summary>
    Private Shared Function BuildCategoryTree(ByVal coll As ICategoryCollection) As TreeNode()
        Dim graphCat As New Hashtable()
        Dim graphId As New Hashtable()

        For i As Integer = 0 To coll.Count - 1
            Dim cat As ICategory = coll(i)
            Dim parentId As Integer = cat.CategoryParentId
            ' Example: category 5 at level 1 with parent 5 goes under key 0, and category 7 at
            ' level 2 with parent 5 goes under key 5. A category whose parent chain never reaches
            ' key 0 is never visited by CreateTree, so it does not appear.
            If cat.CategoryLevel <= 1 OrElse parentId = cat.CategoryId Then
                parentId = 0
            End If
            If Not graphCat.ContainsKey(parentId) Then
                graphCat(parentId) = New ArrayList()
            End If
            CType(graphCat(parentId), ArrayList).Add(cat.CategoryId)
            ' Maps a category id to its index in coll, so CreateTree can fetch the ICategory. If
            ' an id appears twice, the later index wins.
            graphId(cat.CategoryId) = i
        Next

        ' CreateTree returns Nothing when no category hangs under key 0, for example when coll is
        ' empty.
        Dim roots As TreeNode() = CreateTree(coll, graphCat, graphId, 0)
        If roots Is Nothing Then
            roots = New TreeNode() {}
        End If
        Return roots
    End Function

    ''' <summary>
    ''' Prepares the nodes below node: each is prepared in turn, and those that are not valid are
    ''' dropped.
    ''' </summary>
    Private Shared Sub PrepareTreeNode(ByVal node As TreeNode)
        ' The children are copied first, because removing from node.Nodes while enumerating it
        ' would break the enumeration. Each child's own subtree is pruned before the child itself
        ' is checked.
        For Each child As TreeNode In New ArrayList(node.Nodes)
            PrepareTreeNode(child)
            If Not IsValidNode(child) Then
                node.Nodes.Remove(child)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A node is shown when it carries its category, which SelectedCategory hands back.
    ''' </summary>
    Private Shared Function IsValidNode(ByVal node As TreeNode) As Boolean
        Return TypeOf node.Tag Is ICategory
    End Function

    ''' <summary>
    ''' The node of the category catId among nodes and the nodes below them; Nothing when there is
    ''' none.
    ''' </summary>
    Private Shared Function findNodeById(ByVal nodes As TreeNodeCollection, ByVal catId As Integer) As TreeNode
        For Each node As TreeNode In nodes
            ' The search is depth-first, checking each node before its children, and the first
            ' match is returned.
            If IsValidNode(node) AndAlso DirectCast(node.Tag, ICategory).CategoryId = catId Then
                Return node
            End If
            Dim found As TreeNode = findNodeById(node.Nodes, catId)
            If found IsNot Nothing Then
                Return found
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function FilterNodeArray(ByVal cts As TreeNode()) As ArrayList
        Dim result As New ArrayList()
        For Each ct As TreeNode In cts
            PrepareTreeNode(ct)
            If IsValidNode(ct) Then
                result.Add(ct)
            End If
        Next
        Return result
    End Function

#Region " ** ConvertNodeArray ** "
    Private Shared Function ConvertNodeArray(ByVal cts As TreeNode()) As ArrayList
        ' When cts is empty, this declares a zero-length array and the result is an empty list.
        Dim temp(cts.Length - 1) As TreeNode
        For i As Integer = 0 To cts.Length - 1
            temp(i) = DirectCast(cts(i).Clone(), TreeNode)
        Next
        Return FilterNodeArray(temp)
    End Function
#End Region

    ''' <summary>
    ''' Only the next form opened for the site rebuilds the tree; forms already open keep their
    ''' clones.
    ''' </summary>
    Public Shared Sub ResetCategoriesCache(ByVal siteId As SiteIdEnum)
        SyncLock mCatTreeCatch
            mCatTreeCatch.Remove(siteId)
        End SyncLock
    End Sub

    Private Shared Function CreateTreeNode(ByVal cat As ICategory, ByVal children As TreeNode()) As TreeNode
        Dim node As TreeNode
        Dim i As Integer
        ' CreateTree returns Nothing for a category with no children, so this branch makes a leaf.
        If children Is Nothing Then
            node = New TreeNode(cat.CategoryName)
            If (Not ((cat.CS) Is Nothing)) Then
                If (Not ((cat.CS.CSId) = 0)) Then
                    i = IMG_ATTR
                Else
                    i = IMG_CAT
                End If
            Else
                i = IMG_CAT
            End If
        Else
            node = New TreeNode(cat.CategoryName, children)
            i = IMG_FOLDER
        End If
        node.ImageIndex = i
        node.SelectedImageIndex = i
        node.Tag = cat
        Return node
    End Function

    Private Shared Function CreateTree(ByVal coll As ICategoryCollection, ByVal graphCat As Hashtable, ByVal graphId As Hashtable, ByVal catId As Integer) As TreeNode()
        Dim children As TreeNode() = Nothing
        If (graphCat.ContainsKey(catId)) Then
            Dim cats As ArrayList = CType(graphCat(catId), ArrayList)
            ' The children keep the order in which their categories appear in coll.
            children = New TreeNode(cats.Count - 1) {}
            Dim i As Integer = 0
            Do While (i < cats.Count)
                Dim cat As ICategory = coll(CInt(graphId(cats(i))))
                ' Recursion goes one level per tree depth, using the child's id as the next key
                ' into graphCat.
                Dim subChildren As TreeNode() = CreateTree(coll, graphCat, graphId, cat.CategoryId)
                children(i) = CreateTreeNode(cat, subChildren)
                i = (i + 1)
            Loop
        End If
        Return children
    End Function

    Private Shared Function IsBranch(ByVal node As TreeNode) As Boolean
        Return ((Not ((node.Nodes) Is Nothing)) AndAlso (node.Nodes.Count > 0))
    End Function

    ''' <summary>
    ''' Cancel closes without setting mPickedNode, and any error while closing is ignored.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            If db_ADS_Connection IsNot Nothing Then
                db_ADS_Connection = Nothing
            End If
            If Not _dt_Data Is Nothing Then
                _dt_Data = Nothing
            End If

            Me.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ok.Click
        Try
            Dim node As TreeNode = categories.SelectedNode
            ' GetNodeCount(False) counts direct children only, so any nonzero count marks a
            ' branch. DialogResult None keeps the dialog open after the message.
            If node Is Nothing OrElse node.GetNodeCount(False) <> 0 Then
                If node Is Nothing Then
                    globalClass.showMessage("Please make your selection.")
                    Me.DialogResult = Windows.Forms.DialogResult.None
                Else
                    globalClass.showMessage("Please select a leaf node before continue.")
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else
                ' Stored before closing, because SelectedCategory reads this node once the dialog
                ' is closed.
                mPickedNode = node
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Try
                    If db_ADS_Connection IsNot Nothing Then
                        db_ADS_Connection = Nothing
                    End If
                    If Not _dt_Data Is Nothing Then
                        _dt_Data = Nothing
                    End If

                    Me.Close()
                Catch ex As System.Exception
                End Try

                Me.Close()

            End If
        Catch ex As System.Exception
        End Try

    End Sub

    Public ReadOnly Property SelectedCategory() As ICategory
        Get
            ' While the dialog is open, mPickedNode is empty, so the tree's current selection is
            ' used. If no node is selected, the fallback throws, which categories_AfterSelect
            ' catches.
            If mPickedNode IsNot Nothing Then
                Return DirectCast(mPickedNode.Tag, ICategory)
            End If
            Return DirectCast(categories.SelectedNode.Tag, ICategory)
        End Get
    End Property

    Public Sub setSelectedCategory(ByVal catId As Integer)
        ' An id that is not found sets the selection to Nothing, which clears it.
        categories.SelectedNode = findNodeById(categories.Nodes, catId)
    End Sub

    Private Sub txtCatId_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCatId.TextChanged
        Try
            ' Text that is not a number, such as "12a", makes Parse throw. The error is swallowed,
            ' so the selection stays as it was while the user types.
            Dim nId As Integer = Integer.Parse(txtCatId.Text)
            Dim node As TreeNode = findNodeById(categories.Nodes, nId)
            If node IsNot Nothing Then
                ' Selecting the node raises AfterSelect, which rewrites this box with the node's
                ' id. For example, typing "007" becomes "7".
                categories.SelectedNode = node
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub categories_BeforeSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles categories.BeforeSelect
        ' Keeps the highlight visible when focus moves from the tree to the text boxes.
        categories.HideSelection = False
    End Sub

    Private Sub categories_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles categories.AfterSelect
        Dim bFreeFormId As Boolean = False
        Dim catID As String = ""
        Dim descreption As String = ""

        Try
            ' If reading the category fails, the catch shows "{none}" and clears the name box.
            txtCatId.Text = SelectedCategory.CategoryId.ToString()

            Dim tmpNode As Global.System.Windows.Forms.TreeNode = categories.SelectedNode
            descreption = tmpNode.Text
            txtCatName.Text = descreption


        Catch ex As Exception
            txtCatId.Text = "{none}"
            txtCatName.Text = ""
        End Try
        Return
    End Sub

End Class
