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

    Const IMG_ATTR As Integer = 0
    Const IMG_FOLDER As Integer = 1
    Const IMG_CAT As Integer = 2
    Const IMG_NONE As Integer = 3

    ''' <summary>
    ''' Shared by every instance of the form, so removal is done under a lock.
    ''' </summary>
    Private Shared mCatTreeCatch As New Hashtable()
    Private mSiteId As eBay.SDK.Model.SiteIdEnum
    Private mEnv As eBay.SDK.Integration.IEnvironment


#End Region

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
    ''' <summary>
    ''' Each node is cloned with its subtree so the shared cached nodes are never attached to this
    ''' form's tree, since a TreeNode can belong to only one TreeView.
    ''' </summary>
    Private Shared Function ConvertNodeArray(ByVal cts As TreeNode()) As ArrayList
        Dim temp(cts.Length - 1) As TreeNode
        For i As Integer = 0 To cts.Length - 1
            temp(i) = DirectCast(cts(i).Clone(), TreeNode)
        Next
        Return FilterNodeArray(temp)
    End Function
#End Region

    Public Shared Sub ResetCategoriesCache(ByVal siteId As SiteIdEnum)
        SyncLock mCatTreeCatch
            ' Removing a site that is not cached does nothing.
            mCatTreeCatch.Remove(siteId)
        End SyncLock
    End Sub

    Private Shared Function CreateTreeNode(ByVal cat As ICategory, ByVal children As TreeNode()) As TreeNode
        Dim node As TreeNode
        Dim i As Integer
        If children Is Nothing Then
            node = New TreeNode(cat.CategoryName)
            ' A leaf with a nonzero CS.CSId gets image 0 (IMG_ATTR), any other leaf 2 (IMG_CAT),
            ' and a branch 1 (IMG_FOLDER).
            If (Not ((cat.CS) Is Nothing)) Then
                If (Not ((cat.CS.CSId) = 0)) Then
                    i = 0
                Else
                    i = 2
                End If
            Else
                i = 2
            End If
        Else
            node = New TreeNode(cat.CategoryName, children)
            i = 1
        End If
        node.ImageIndex = i
        node.SelectedImageIndex = i
        node.Tag = cat
        Return node
    End Function

    ''' <summary>
    ''' Returns Nothing when catId has no entry in graphCat, which CreateTreeNode treats as a leaf.
    ''' graphCat must hold no cycle, or the recursion never ends.
    ''' </summary>
    Private Shared Function CreateTree(ByVal coll As ICategoryCollection, ByVal graphCat As Hashtable, ByVal graphId As Hashtable, ByVal catId As Integer) As TreeNode()
        Dim children As TreeNode() = Nothing
        If (graphCat.ContainsKey(catId)) Then
            Dim cats As ArrayList = CType(graphCat(catId), ArrayList)
            ' An empty child list gives a zero-length array rather than Nothing, so that category
            ' still gets the folder image although IsBranch reports it as a leaf.
            children = New TreeNode(cats.Count - 1) {}
            Dim i As Integer = 0
            Do While (i < cats.Count)
                ' graphId maps each child key to the category's position in coll.
                Dim cat As ICategory = coll(CInt(graphId(cats(i))))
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
    ''' DialogResult is left unset, so a modal caller gets Cancel.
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
            ' GetNodeCount(False) counts only direct children, so any child at all blocks
            ' confirmation. DialogResult None keeps the dialog open.
            If node Is Nothing OrElse node.GetNodeCount(False) <> 0 Then
                If node Is Nothing Then
                    globalClass.showMessage("Please make your selection.")
                    Me.DialogResult = Windows.Forms.DialogResult.None
                Else
                    globalClass.showMessage("Please select a leaf node before continue.")
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else
                ' Set before Close so the caller sees OK.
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

    ''' <summary>
    ''' Throws when no node is selected, so read it only after the dialog returns OK.
    ''' </summary>
    Public ReadOnly Property SelectedCategory() As ICategory
        Get
            Return DirectCast(categories.SelectedNode.Tag, ICategory)
        End Get
    End Property

    Public Sub setSelectedCategory(ByVal catId As Integer)
        categories.SelectedNode = findNodeById(categories.Nodes, catId)
    End Sub

    Private Sub txtCatId_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim nId As Integer = Integer.Parse(txtCatId.Text)
            Dim node As TreeNode = findNodeById(categories.Nodes, nId)
            If node IsNot Nothing Then
                categories.SelectedNode = node
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub categories_BeforeSelect(ByVal sender As Object, ByVal e As System.EventArgs)
        categories.HideSelection = False
    End Sub

    Private Sub categories_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles categories.AfterSelect
        Dim bFreeFormId As Boolean = False
        Dim catID As String = ""
        Dim descreption As String = ""

        Try
            txtCatId.Text = SelectedCategory.CategoryId.ToString()

            Dim tmpNode As Global.System.Windows.Forms.TreeNode = categories.SelectedNode
            descreption = tmpNode.Text
            txtCatName.Text = descreption


        Catch ex As Exception
            ' Reached when no node is selected or the selected node carries no ICategory.
            txtCatId.Text = "{none}"
            txtCatName.Text = ""
        End Try
        Return
    End Sub

End Class
