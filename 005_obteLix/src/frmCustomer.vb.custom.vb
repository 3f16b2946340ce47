' Sets the check marks in the customer category tree to match the categories and subcategories
' stored for the current client. It reads the client's category ids and checks each top-level node
' whose Tag equals one of them. It then reads that category's subcategory ids and checks or
' unchecks each child node to match, while a category with no match is unchecked along with all
' its children. Tree redrawing and the click-processing flag are held off during the pass and
' restored in the Finally, and the tree ends collapsed.
Partial Public Class frmCustomer

    Public Sub treeview_SelectSubCatObjects()

        ' *** this function will check( or select) the branches and sub branches if the db shows that
        ' *** condition for the current client

        Dim bFOUND_CATEGORY As Boolean = False
        Dim bFOUND_SUBCATEGORY As Boolean = False
        Dim f_bResult As Boolean

        Dim ds As New DataSet
        Dim ds_Id As New DataSet 'this is the data set we will use to check if branch (category) is set to on (or checked meaning it is in db)

        Dim lclient_id As Long
        Dim iNodeCount As Integer
        Dim lCat_id As Integer = 0
        Dim strSQL As String
        Dim lSubCat_id As Integer = 0
        Dim strTable As String
        Dim strCat_name As String = ""
        Dim strSubCat_name As String = ""

        Try

            Dim iRow, iSubNode, iNode, iSubRow As Integer

            ' A non-numeric sClientId makes CLng throw; the empty Catch then ends the pass with
            ' the tree partly updated, and the Finally still restores drawing and the flag.
            lclient_id = CLng(globalClass.sClientId)

            treeCustomer.BeginUpdate()
            bPROCESS_TREE_CLICKS = False

            ' GetNodeCount(False) counts only root nodes, so the pass covers categories and their
            ' direct children and nothing deeper.
            iNodeCount = treeCustomer.GetNodeCount(False)

            ' ********************************************************************
            ' *** FIRST - CATEGORY
            ' ********************************************************************
            strSQL = "SELECT DISTINCT t1.cat_id, t2.custcat_name FROM tbClientCategory t1  LEFT JOIN refCustomerCategory t2 ON t1.cat_id = t2.id WHERE t1.client_id = " & lclient_id.ToString
            strTable = "tbClientCatIds"

            f_bResult = globalClass.GetDataIntoDataSet(strSQL, strTable, ds_Id, True)

            For iNode = 0 To iNodeCount - 1

                For iRow = 0 To ds_Id.Tables(0).Rows.Count - 1

                    bFOUND_CATEGORY = False

                    ' A null cat_id becomes an empty string, which CInt rejects, and that stops
                    ' the pass the same way.
                    lCat_id = CInt(ds_Id.Tables(0).Rows(iRow)("cat_id").ToString)
                    strCat_name = ds_Id.Tables(0).Rows(iRow)("custcat_name").ToString

                    '6.03.10.20 - Used the tag field in treeview to store Category ID and subcategory id
                    If treeCustomer.Nodes(iNode).Tag = lCat_id Then

                        treeCustomer.Nodes(iNode).Checked = True
                        bFOUND_CATEGORY = True

                        ' ********************************************************************
                        ' *** SECONDLY - SUB CATEGORY
                        ' ********************************************************************
                        strSQL = "SELECT DISTINCT t1.cat_id, t1.subcat_id, t2.custsubcat_name FROM tbClientCategory t1  INNER JOIN refCustomerSubCategory t2 ON t1.subcat_id = t2.id WHERE t1.client_id = " & CStr(lclient_id) & " AND t1.cat_id = " & CStr(lCat_id)
                        strTable = "tbClientCategory"

                        ' The subcategory query uses an inner join, so a stored subcat_id with no
                        ' row in refCustomerSubCategory is not returned, and its node ends up
                        ' unchecked.
                        f_bResult = globalClass.GetDataIntoDataSet(strSQL, strTable, ds, True)

                        For iSubNode = 0 To treeCustomer.Nodes(iNode).Nodes.Count - 1

                            bFOUND_SUBCATEGORY = False

                            For iSubRow = 0 To ds.Tables(0).Rows.Count - 1

                                lSubCat_id = CInt(ds.Tables(0).Rows(iSubRow)("subcat_id").ToString)
                                strSubCat_name = ds.Tables(0).Rows(iSubRow)("custsubcat_name").ToString

                                If treeCustomer.Nodes(iNode).Nodes(iSubNode).Tag = lSubCat_id Then
                                    treeCustomer.Nodes(iNode).Nodes(iSubNode).Checked = True
                                    bFOUND_SUBCATEGORY = True
                                End If

                            Next

                            ' A child is unchecked only after every subcategory row has failed to
                            ' match it.
                            If bFOUND_SUBCATEGORY = False Then
                                treeCustomer.Nodes(iNode).Nodes(iSubNode).Checked = False
                            End If

                        Next

                        Exit For

                    End If

                Next

                If bFOUND_CATEGORY = False Then

                    treeCustomer.Nodes(iNode).Checked = False

                    For iSubNode = 0 To treeCustomer.Nodes(iNode).Nodes.Count - 1
                        treeCustomer.Nodes(iNode).Nodes(iSubNode).Checked = False
                    Next

                End If

            Next

            treeCustomer.CollapseAll()

        Catch ex As Exception
        Finally
            treeCustomer.EndUpdate()
            bPROCESS_TREE_CLICKS = True
            If Not ds Is Nothing Then
                ds = Nothing
            End If
            If Not ds_Id Is Nothing Then
                ds_Id = Nothing
            End If

        End Try
    End Sub

End Class
