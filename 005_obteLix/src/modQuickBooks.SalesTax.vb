' Looks up QuickBooks sales tax codes and sales tax items through the QBFC request and response
' objects, and returns the record's ListID and name through ByRef arguments. Each function reuses
' the caller's IMsgSetRequest: it clears it, appends one query, sends it through the module's
' qbSessionManager, and reads only the first response and the first returned record. When the
' query status is nonzero, the code and item functions clear the set again and send an add request
' instead. On failure both output strings are emptied, either after a warning box or silently when
' an exception is caught.
Imports Microsoft.VisualBasic.Compatibility
Imports QBFC4Lib 'Note: Add a reference to the QBFC MSCom you use, but make sure it is Set to local copy False within these references.
Imports QBXMLRP2Lib

Partial Module modQuickBooks

  ''' <summary>
  ''' Queries the sales tax code whose full name is ap_Tax_Name and copies the ListID and Name of
  ''' the first match into sTax_ListId and sTax_Name; nothing is added when the name is not found.
  ''' </summary>
  Public Function QB_SalesTaxExists(ByRef sTax_ListId As String, ByRef sTax_Name As String, _
                            ByVal nTaxId As Long, ByVal ap_Tax_Name As String, _
                            ByVal ap_Tax_Type As String, ByVal requestMsgSet As IMsgSetRequest) As Boolean

    Dim nRecordsFound As Integer
    Dim found As Boolean = False
    Dim added As Boolean = False
    Dim dMsgSetResponse As IMsgSetResponse
    Dim customRetList As New DataSet
    Dim FNameList As String = ""
    Dim bProblem As Boolean = False
    Dim end_loop_count As Long = 0

    Try
      ' When no request set is supplied the function does nothing and the outputs are left as the
      ' caller passed them.
      If Not requestMsgSet Is Nothing Then

        ' The request set is shared between calls, so earlier requests must be cleared or
        ' DoRequests would send them again along with this query.
        Call requestMsgSet.ClearRequests()

        Dim responseMsgSet As IMsgSetResponse
        Dim qbResponse As IResponse
        Dim iCustomRetList As ISalesTaxCodeRetList
        Dim listId As IQBIDType

        Dim attrRqSet As IAttributesRqSet = requestMsgSet.Attributes
        ' With roeContinue, QuickBooks reports an error in the response status instead of stopping
        ' the set, which is why the code checks StatusCode below.
        attrRqSet.OnError = ENRqOnError.roeContinue

        Dim addlistQuery As ISalesTaxCodeQuery = requestMsgSet.AppendSalesTaxCodeQueryRq()
        Dim qbQueryByList As IORListQuery = addlistQuery.ORListQuery


        qbQueryByList.FullNameList.Add(ap_Tax_Name)
        ' DoRequests sends the set over the session already open on the module-level
        ' qbSessionManager; the single query produces the first response, hence GetAt(0).
        responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
        qbResponse = responseMsgSet.ResponseList.GetAt(0)
        ' A response with a missing Type or Detail is flagged as a problem, which later shows the
        ' warning and blanks both outputs.
        If qbResponse Is Nothing Or qbResponse.Type Is Nothing Or qbResponse.Detail Is Nothing Then
          bProblem = True
        End If

        ' Status 0 means the query succeeded and Detail holds the matching records; a query that
        ' matches nothing returns a nonzero status and skips this block.
        If qbResponse.StatusCode = CDbl("0") Then 'response is OK!


          Dim StrL As String = ""
          iCustomRetList = qbResponse.Detail

          ' Only the first returned record is read; any further matches are ignored.
          listId = iCustomRetList.GetAt(0).ListID

          ' ListID and Name may be absent from the returned record, so a missing value becomes an
          ' empty string instead of a null reference.
          If listId Is Nothing Then
            sTax_ListId = ""
          Else
            sTax_ListId = iCustomRetList.GetAt(0).ListID.GetValue().ToString
          End If

          If iCustomRetList.GetAt(0).Name Is Nothing Then
            sTax_Name = ""
          Else
            sTax_Name = iCustomRetList.GetAt(0).Name.GetValue().ToString
          End If


          If Not iCustomRetList Is Nothing Then iCustomRetList = Nothing
        End If

        If Not qbResponse Is Nothing Then qbResponse = Nothing

        If Not responseMsgSet Is Nothing Then responseMsgSet = Nothing

        ' The warning is shown after the response objects are released, and both outputs are
        ' blanked so the caller never works with a partial result.
        If bProblem = True Then
          Dim answer As DialogResult = MessageBox.Show("Problem checking the Sales Tax Code information in order to Add Invoice record.", _
                                                                                  "QuickBooks - Sales Tax Code Exists Error", _
                                                                                  MessageBoxButtons.OK, _
                                                                                  MessageBoxIcon.Warning)

          sTax_ListId = ""
          sTax_Name = ""
          Exit Function
        End If

      End If

    Catch excep As Exception
      ' Any exception from the SDK calls lands here and is not rethrown; the empty outputs are the
      ' caller's only sign that the call failed.
      sTax_ListId = ""
      sTax_Name = ""
    Finally
      If Not customRetList Is Nothing Then customRetList = Nothing
    End Try

  End Function
  ''' <summary>
  ''' Finds a sales tax code by sTax_ListId when one is supplied, otherwise by ap_Tax_Name, and
  ''' creates an active code with the given name, description and taxable flag when the query does
  ''' not return status 0. In both cases the resulting ListID and Name are written back into
  ''' sTax_ListId and sTax_Name.
  ''' </summary>
  Public Function QB_SalesTaxCode_Exists(ByRef sTax_ListId As String, ByRef sTax_Name As String, _
                                ByRef nTaxId As String, ByVal ap_Tax_Name As String, _
                                ByVal ap_Tax_Desc As String, ByVal bIsTaxable As Boolean, _
                                ByVal requestMsgSet As IMsgSetRequest) As Boolean

    Dim nRecordsFound As Integer
    Dim found As Boolean = False
    Dim added As Boolean = False
    Dim dMsgSetResponse As IMsgSetResponse
    Dim customRetList As New DataSet
    Dim FNameList As String = ""
    Dim bProblem As Boolean = False
    Dim end_loop_count As Long = 0

    Try

      If Not requestMsgSet Is Nothing Then

        Call requestMsgSet.ClearRequests()

        '################
        requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
        '################
        Dim responseMsgSet As IMsgSetResponse
        Dim qbResponse As IResponse
        Dim qbAddResponse As IResponse
        Dim iCustomRetList As ISalesTaxCodeRetList
        Dim iCustomRet As ISalesTaxCodeRet

        Dim qbBool As IQBBoolType
        Dim addlistQuery As ISalesTaxCodeQuery = requestMsgSet.AppendSalesTaxCodeQueryRq()
        Dim listIDList As IBSTRList

        ' A non-empty sTax_ListId is looked up by ID, and ap_Tax_Name is then used only if the
        ' code has to be added.
        If Len(sTax_ListId) > 0 Then
          listIDList = addlistQuery.ORListQuery.ListIDList
          listIDList.Add(sTax_ListId.ToString)
        Else
          addlistQuery.ORListQuery.FullNameList.Add(ap_Tax_Name.ToString)
        End If

        responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
        qbResponse = responseMsgSet.ResponseList.GetAt(0)

        If qbResponse Is Nothing Or qbResponse.Type Is Nothing Or qbResponse.Detail Is Nothing Then
          bProblem = True
        End If

        If qbResponse.StatusCode = CDbl("0") Then 'response is OK!

          Dim StrL As String = ""
          iCustomRetList = qbResponse.Detail

          ' The record's fields are copied only when it carries an EditSequence; otherwise the
          ' outputs keep their input values.
          If Not iCustomRetList.GetAt(0).EditSequence Is Nothing Then

            If iCustomRetList.GetAt(0).ListID Is Nothing Then
              sTax_ListId = ""
            Else
              sTax_ListId = iCustomRetList.GetAt(0).ListID.GetValue().ToString
            End If

            If iCustomRetList.GetAt(0).Name Is Nothing Then
              sTax_Name = ""
            Else
              sTax_Name = iCustomRetList.GetAt(0).Name.GetValue().ToString
            End If

            StrL = iCustomRetList.GetAt(0).EditSequence.GetValue().ToString()

            ' Clearing here leaves the shared request set empty, with roeContinue set, for
            ' whatever the caller sends next.
            Call requestMsgSet.ClearRequests()

            '################
            Dim attrRqSet As IAttributesRqSet = requestMsgSet.Attributes
            attrRqSet.OnError = ENRqOnError.roeContinue
            '################
          End If

          If Not iCustomRetList Is Nothing Then iCustomRetList = Nothing

        Else

          ' Any nonzero query status, such as no matching code, leads to an add; the query is
          ' cleared first so that the add is the only request sent.
          Call requestMsgSet.ClearRequests()

          '################
          requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
          '################

          Dim custAdd As ISalesTaxCodeAdd = requestMsgSet.AppendSalesTaxCodeAddRq()

          custAdd.IsActive.SetValue(True)
          qbBool = custAdd.IsTaxable
          qbBool.SetValue(bIsTaxable)
          custAdd.Name.SetValue(ap_Tax_Name)
          custAdd.Desc.SetValue(ap_Tax_Desc)

          added = True ' Submit Added to Server

          If Not qbResponse Is Nothing Then qbResponse = Nothing
          If Not responseMsgSet Is Nothing Then responseMsgSet = Nothing

          dMsgSetResponse = qbSessionManager.DoRequests(requestMsgSet)
          ' Reading the first response is wrapped on its own, so a missing response list leaves
          ' qbAddResponse as Nothing instead of jumping to the outer Catch.
          Try
            qbAddResponse = dMsgSetResponse.ResponseList.GetAt(0)
          Catch excep As Exception
            qbAddResponse = Nothing
          End Try

          If qbAddResponse Is Nothing Or qbAddResponse.Type Is Nothing Or qbAddResponse.Detail Is Nothing Then
            bProblem = True
          End If

          If qbAddResponse.StatusCode = CDbl("0") Then 'response is OK!
            iCustomRet = qbAddResponse.Detail

            If iCustomRet.ListID Is Nothing Then
              sTax_ListId = ""
            Else
              sTax_ListId = iCustomRet.ListID.GetValue().ToString
            End If

            If iCustomRet.Name Is Nothing Then
              sTax_Name = ""
            Else
              sTax_Name = iCustomRet.Name.GetValue().ToString
            End If

            ' A successful add clears any problem flagged by the earlier query. For example, a
            ' not-found query with no Detail followed by a good add shows no warning.
            bProblem = False
          End If

        End If

        ' Reached when the query or the add left bProblem set; the caller then receives empty
        ' strings.
        If bProblem = True Then
          MessageBox.Show("Problem checking the Sales Tax Code information in order to Add Invoice record.", _
                          "QuickBooks - Sales Tax Code Exists Error {2001}", _
                          MessageBoxButtons.OK, _
                          MessageBoxIcon.Warning)

          sTax_ListId = ""
          sTax_Name = ""
          Exit Function
        End If

      End If
    Catch excep As Exception
      sTax_ListId = ""
      sTax_Name = ""
    Finally
      If Not customRetList Is Nothing Then customRetList = Nothing
    End Try

  End Function
  ''' <summary>
  ''' Finds a sales tax item by sTax_ListId or ap_Tax_Name and, when the query status is nonzero,
  ''' creates one at the rate given in nTaxRate and tied to a tax vendor. nTaxRate is both input and
  ''' output: on a match it is overwritten with the stored rate, or with "0" when the item has none.
  ''' </summary>
  Public Function QB_SalesTaxItem_Exists(ByRef sTax_ListId As String, ByRef sTax_Name As String, _
                                ByRef nTaxRate As String, ByVal ap_Tax_Name As String, _
                                ByVal ap_Tax_Desc As String, _
                                ByVal requestMsgSet As IMsgSetRequest) As Boolean

    Dim nRecordsFound As Integer
    Dim found As Boolean = False
    Dim added As Boolean = False
    Dim added2 As Boolean = False
    Dim dMsgSetResponse As IMsgSetResponse
    Dim FNameList As String = ""
    Dim bProblem As Boolean = False
    Dim end_loop_count As Long = 0

    Try
      If Not requestMsgSet Is Nothing Then

        ' The With block only shortens the first ClearRequests call; every later call names
        ' requestMsgSet explicitly.
        With requestMsgSet

          Dim responseMsgSet As IMsgSetResponse
          Dim qbResponse As IResponse
          Dim qbAddResponse As IResponse
          Dim iCustomRetList As IItemSalesTaxRetList
          Dim iCustomRet As IItemSalesTaxRet
          Dim listIDList As IBSTRList
          '#####
          Dim addNew As IItemSalesTaxAdd
          '#####

          .ClearRequests()

          '################
          requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

          ' The item query follows the same rule as the code query: by ID when sTax_ListId is set,
          ' otherwise by full name.
          Dim addlistQuery As IItemSalesTaxQuery = requestMsgSet.AppendItemSalesTaxQueryRq()

          If Len(sTax_ListId) > 0 Then
            listIDList = addlistQuery.ORListQuery.ListIDList
            listIDList.Add(sTax_ListId.ToString)
          Else
            addlistQuery.ORListQuery.FullNameList.Add(ap_Tax_Name.ToString)
          End If

          responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
          qbResponse = responseMsgSet.ResponseList.GetAt(0)

          If qbResponse Is Nothing Or qbResponse.Type Is Nothing Or qbResponse.Detail Is Nothing Then
            bProblem = True
          End If

          If qbResponse.StatusCode = CDbl("0") Then 'response is OK!

            Dim StrL As String = ""
            iCustomRetList = qbResponse.Detail

            If Not iCustomRetList.GetAt(0).EditSequence Is Nothing Then

              If iCustomRetList.GetAt(0).ListID Is Nothing Then
                sTax_ListId = ""
              Else
                sTax_ListId = iCustomRetList.GetAt(0).ListID.GetValue().ToString
              End If

              If iCustomRetList.GetAt(0).Name Is Nothing Then
                sTax_Name = ""
              Else
                sTax_Name = iCustomRetList.GetAt(0).Name.GetValue().ToString
              End If

              ' A missing TaxRate is reported as "0", so the caller always gets a string that CDbl
              ' can parse.
              If iCustomRetList.GetAt(0).TaxRate Is Nothing Then
                nTaxRate = "0"
              Else
                nTaxRate = iCustomRetList.GetAt(0).TaxRate.GetValue().ToString
              End If

              StrL = iCustomRetList.GetAt(0).EditSequence.GetValue().ToString()

              ' Clearing here leaves the shared request set empty, with roeContinue set, for the
              ' caller's next request.
              Call requestMsgSet.ClearRequests()
              requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            End If

            If Not iCustomRetList Is Nothing Then iCustomRetList = Nothing

          Else

            '### We need to obtain the VendorListID of the Vendor that represents the State Board of Sales Tax
            '### Then we can add the new Sales Tax Item
            Dim VendorListId As String = ""
            Dim VendorRetName As String = ""
            ' The vendor name comes from globalClass.sCompanyName when that is non-empty,
            ' otherwise from a fixed default name.
            Dim VendorName As String = ""

            Call requestMsgSet.ClearRequests()

            '################
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            '################

            If Len(globalClass.sCompanyName) > 0 Then
              VendorName = globalClass.sCompanyName
            Else
              VendorName = "Northwind Vendor"
            End If

            ' The vendor lookup uses the same request set, so the set is cleared again afterwards;
            ' whatever VendorListId holds after this call becomes the new item's TaxVendorRef.
            added2 = QB_SalesVendorExists(VendorListId, VendorRetName, VendorName, _
                                               "Vendor - Sales Tax Bucket", requestMsgSet)

            '################
            Call requestMsgSet.ClearRequests()

            '################
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            '################

            addNew = requestMsgSet.AppendItemSalesTaxAddRq()
            '##################################################

            addNew.IsActive.SetValue(True)
            ' CDbl parses the caller's rate string using the current culture, so "7.25" gives
            ' 7.25. Text that is not numeric throws and ends in the outer Catch with both outputs
            ' blanked.
            addNew.TaxRate.SetValue(CDbl(nTaxRate))
            addNew.Name.SetValue(ap_Tax_Name)
            addNew.ItemDesc.SetValue(ap_Tax_Desc)

            ' The item is linked to the vendor by ListID only; VendorListId is sent as it stands,
            ' even when empty.
            addNew.TaxVendorRef.ListID.SetValue(VendorListId)

            '##################################################

            added = True ' Submit Added to Server

            If Not qbResponse Is Nothing Then qbResponse = Nothing
            If Not responseMsgSet Is Nothing Then responseMsgSet = Nothing

            dMsgSetResponse = qbSessionManager.DoRequests(requestMsgSet)
            Try
              qbAddResponse = dMsgSetResponse.ResponseList.GetAt(0)
            Catch excep As Exception
              qbAddResponse = Nothing
            End Try

            If qbAddResponse Is Nothing Or qbAddResponse.Type Is Nothing Or qbAddResponse.Detail Is Nothing Then
              bProblem = True
            End If

            ' On success the new item's ListID and Name are returned, and nTaxRate keeps the value
            ' the caller passed.
            If qbAddResponse.StatusCode = CDbl("0") Then 'response is OK!
              iCustomRet = qbAddResponse.Detail

              If iCustomRet.ListID Is Nothing Then
                sTax_ListId = ""
              Else
                sTax_ListId = iCustomRet.ListID.GetValue().ToString
              End If

              If iCustomRet.Name Is Nothing Then
                sTax_Name = ""
              Else
                sTax_Name = iCustomRet.Name.GetValue().ToString
              End If

              bProblem = False
            End If

          End If

          ' Reached when the query or the add left bProblem set; the item's own error number in
          ' the title tells it apart from the code warning.
          If bProblem = True Then
            MessageBox.Show("Problem checking the Sales Tax Item information in order to Add Invoice record.", _
                            "QuickBooks - Sales Tax Code Exists Error {2002}", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)

            sTax_ListId = ""
            sTax_Name = ""
            Exit Function
          End If

        End With

      End If
    Catch excep As Exception
      ' nTaxRate is not reset here, so after a failure it still holds either the caller's value or
      ' a rate already read from QuickBooks.
      sTax_ListId = ""
      sTax_Name = ""
    Finally
    End Try
  End Function

End Module
