Public Class frmSearch_CustomerType
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so the value outlives the form; Cancel and a caught error both leave the previous
    ''' selection in place.
    ''' </summary>
    Public Shared sCustSearch_ITEMS As String = ""
    Public Shared sTYPE As String = "SINGLE"
    Dim oCustSearchType As New globalClass
    ''' <summary>
    ''' Set to False while code changes Checked states, so AfterCheck only reacts to user clicks.
    ''' </summary>
    Dim bPROCESS_TREE_CLICKS As Boolean = True

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        Try
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmSearch_CustomerType_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim bAns As Boolean
        Dim rsData As New DataSet
        Dim rsSub As New DataSet
        Dim I As Integer
        Dim sSQL As String
        Dim sSQL2 As String
        Dim sRS As String

        Dim sRS2 As String
        Dim lID As Long
        Dim iID As Integer
        Dim n As Integer
        Dim NodeX As TreeNode

        Try

            'get all client categories
            If Len(globalClass.sClientId) = 0 Then
                ' CLng on an empty string would throw, so an empty client ID becomes 0.
                globalClass.sClientId = "0"
            End If
            lID = CLng(globalClass.sClientId)

            'for customer categories, we need to get SubCatIDs Here too

            sSQL = "SELECT t1.id, t1.custcat_name, t1.active " & _
                    "FROM refCustomerCategory t1 " & _
                    " WHERE (t1.active = 1) ORDER BY t1.custcat_name"
            sRS = "tbCustomerCategories"


            bAns = oCustSearchType.GetDataIntoDataSet(sSQL, sRS, rsData, True)

            ' Repainting and check handling are switched off while the whole tree is rebuilt.
            treeCustomerSearch.BeginUpdate()
            bPROCESS_TREE_CLICKS = False

            'clear the tree
            treeCustomerSearch.Nodes.Clear()

            For I = 0 To rsData.Tables(0).Rows.Count - 1
                iID = CInt(rsData.Tables(0).Rows(I).Item("id").ToString)
                NodeX = New TreeNode(rsData.Tables(0).Rows(I).Item("custcat_name").ToString)

                sSQL2 = "SELECT t2.id, t2.custsubcat_name, t2.active as subActive " & _
                    "FROM refCustomerSubCategory t2 " & _
                    " WHERE (t2.active = 1 And t2.custcat_id = " & iID & ")"
                sRS2 = "tbCustomerSubCategories"

                bAns = oCustSearchType.GetDataIntoDataSet(sSQL2, sRS2, rsSub, True)

                For n = 0 To rsSub.Tables(0).Rows.Count - 1
                    NodeX.Nodes.Add(rsSub.Tables(0).Rows(n).Item("custsubcat_name").ToString)
                Next
                treeCustomerSearch.Nodes.Add(NodeX)
                treeCustomerSearch.Nodes(I).Tag = iID

                'tag all the subcategories with their ids
                For n = 0 To rsSub.Tables(0).Rows.Count - 1
                    ' Child index n matches row n because the children were added in row order
                    ' just above; category tags are Integer, subcategory tags are String.
                    treeCustomerSearch.Nodes(I).Nodes(n).Tag = rsSub.Tables(0).Rows(n).Item("id").ToString
                Next

            Next I


            treeCustomerSearch.CollapseAll()

            treeCustomerSearch.EndUpdate()
            bPROCESS_TREE_CLICKS = True

        Catch ex As Exception
            treeCustomerSearch.EndUpdate()
            bPROCESS_TREE_CLICKS = True
            MessageBox.Show(ex.Message.ToString, "Error, failed to load customer categories into Tree control", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Try
            'get the selected items from the tree
            SelectCustCategory()

            ' SelectCustCategory handles its own errors, so the form closes even when building the
            ' selection fails.
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub treeCustomerSearch_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeCustomerSearch.AfterCheck
        Try
            If bPROCESS_TREE_CLICKS = True Then
                treeCustomerSearch.BeginUpdate()
                checkAllCatItems(e.Node)
                treeCustomerSearch.EndUpdate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub checkAllCatItems(ByVal node As System.Windows.Forms.TreeNode)

        Dim bChecked As Boolean = False
        Try
            ' Checked assignments below raise AfterCheck again; with the flag off they don't
            ' cascade, so checking one child checks its parent without the parent then checking
            ' all its other children.
            bPROCESS_TREE_CLICKS = False
            If node.Parent Is Nothing Then
                'if node HAS NO parent the we are a top level header node
                'so, check or dis-check all of its children along with it.
                With node
                    If .Checked Then
                        For CX As Integer = 0 To node.Nodes.Count - 1
                            node.Nodes(CX).Checked = True
                        Next
                    Else
                        For CX As Integer = 0 To node.Nodes.Count - 1
                            node.Nodes(CX).Checked = False
                        Next
                    End If
                End With
            Else
                'if node HAS a parent, then we are a bottom level node
                'so, validation checks for our SUB LEVEL CATEGORY nodes.
                '	(meaning...check the parent if any of its children are checked
                '		* dis-check the parent if all of it's children are not checked)
                '
                For IX As Integer = 0 To node.Parent.Nodes.Count - 1
                    ' The parent stays checked while at least one child is checked and is
                    ' unchecked once none are.
                    If node.Parent.Nodes(IX).Checked Then
                        bChecked = True
                        Exit For
                    End If
                Next

                If bChecked Then
                    node.Parent.Checked = True
                Else
                    node.Parent.Checked = False
                End If
            End If

            bPROCESS_TREE_CLICKS = True

        Catch ex As Exception
            bPROCESS_TREE_CLICKS = False
        End Try
    End Sub

    Private Sub SelectCustCategory()

        Dim sSQL As String = ""
        Dim sCat As String = ""
        Dim sSUBCAT As String = ""


        'NOW, LOOP THROUGH THE TREE AND SELCT ALL CHECKED ITEMS
        'AND BUILD OUR 'IN' STRING FOR SUID CAT OR SUBCAT OR BOTH
        Try
            Dim NodeCount As Integer = treeCustomerSearch.GetNodeCount(False)

            With treeCustomerSearch

                For CX As Integer = 0 To .Nodes.Count - 1
                    ' Subcategories are only read under a checked category; checking any child
                    ' always checks its parent, so they normally agree.
                    If .Nodes(CX).Checked Then

                        'get the ID for the Cat
                        Dim sID As String = CType(.Nodes(CX).Tag, String)

                        Dim sSUBID As String = CStr(0)

                        'add cat Ids to our main string
                        If sCat.Length = 0 Then
                            ' Builds e.g. categories 3 and 7 with subcategory 12 checked into
                            ' "(3,7) AND subcat_id IN (12)"; the closing parentheses are added
                            ' after the loop.
                            sCat = "(" & sID.ToString
                        Else
                            sCat = sCat & "," & sID.ToString
                        End If

                        ' Subcategory IDs from all checked categories go into one shared list, not
                        ' one list per category.
                        For IX As Integer = 0 To .Nodes(CX).Nodes.Count - 1
                            If .Nodes(CX).Nodes(IX).Checked Then

                                'get the ID for the subcat
                                sSUBID = CType(.Nodes(CX).Nodes(IX).Tag, String)

                                'add subcat ids to our string
                                If sSUBCAT.Length = 0 Then
                                    sSUBCAT = "AND subcat_id IN (" & sSUBID.ToString
                                Else
                                    sSUBCAT = sSUBCAT & "," & sSUBID.ToString
                                End If
                            End If

                        Next

                    End If
                Next

            End With

            ' No checked category gives an empty string, not "()".
            If sCat.Length = 0 Then
                frmSearch_CustomerType.sCustSearch_ITEMS = ""
                Exit Sub
            Else
                'SAVE THIS So we can call it from the
                'Cust By Cat Action Item Dialog
                If sSUBCAT.Length = 0 Then
                    sCustSearch_ITEMS = sCat.ToString & ")"
                Else
                    sCustSearch_ITEMS = sCat.ToString & ") " & sSUBCAT.ToString & ")"
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Error selecting customer categories for searching.  Please try again." & vbCrLf & vbCrLf & ex.Message.ToString, "Customer Category - Selecting", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

End Class
