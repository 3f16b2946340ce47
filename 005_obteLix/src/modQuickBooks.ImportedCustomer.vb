Option Compare Text

Imports QBFC4Lib

Partial Module modQuickBooks

#Region "QUICKBOOKS Support Functions"

#Region "Create QB Contacs From Input"

    ''' <summary>
    ''' Copies one QuickBooks customer into tbClientInfo for the given employee and returns
    ''' "Success!" only when the final insert or update reports True; a failed write and an
    ''' exception outside the per-field Try blocks both return "Error!". Each text field is read in
    ''' its own Try, so a missing or failing field falls back to a default instead of aborting. Each
    ''' field also has its single quotes doubled, because the values are spliced into SQL text. When
    ''' the customer has a sales-tax reference, the caller's msgSetRequest is cleared and reused for
    ''' the tax lookup.
    ''' </summary>
    Private Function create_NewCustomer_For_QuickBooks(ByVal tmpContact As ICustomerRet, ByVal nUserId As String, ByVal msgSetRequest As IMsgSetRequest) As String

        ' cmdInsert first holds the lookup result that chooses UPDATE or INSERT, then the result
        ' of running that statement, which decides the returned string.
        Dim cmdInsert As Boolean = False
        Dim cmdInsert1 As Boolean = False
        Dim rsTData As New DataSet
        Dim tmpName As String = ""
        Dim tmpCompany As String = ""
        Dim tmpBillAddr2 As String = ""
        Dim tmpBillAddr3 As String = ""
        Dim tmpCity As String = ""
        Dim tmpState As String = ""
        Dim tempZip As String = ""
        Dim tempCntry As String = ""
        Dim tempEmail As String = ""
        Dim tempWeb As String = ""
        Dim tempPhone As String = ""
        Dim tempFax As String = ""
        Dim tempMobile As String = ""
        Dim tempPager As String = ""
        Dim strListId As String = ""
        Dim tmpEmpId As String = ""
        Dim tempInsertStr As String
        Dim strStaxListId As String
        Dim strStaxFullName As String
        Dim strStaxPct As String
        Try

            ' Employee id
            tmpEmpId = nUserId.ToString


            ' The ListID is the key that ties a local row to the QuickBooks record; when it is
            ' absent the value stays empty, and the function later skips all database work and
            ' returns "Error!".
            If Not tmpContact.ListID Is Nothing Then
                strListId = tmpContact.ListID.GetValue.ToString
                If InStr(strListId, "'") > 0 Then
                    strListId = Replace(strListId, "'", "''")
                End If
            Else
                strListId = ""
            End If

            ' Get values from the contact
            Try
                ' Name precedence is first plus last joined by a space, then first alone, then
                ' last alone, then FullName, else empty. For example, FirstName "Ann" with
                ' LastName "Lee" gives "Ann Lee", and LastName "Lee" alone gives "Lee".
                With tmpContact
                    If Not .FirstName Is Nothing Then
                        If Not .LastName Is Nothing Then
                            tmpName = .FirstName.GetValue.ToString & " " & .LastName.GetValue.ToString
                        Else
                            tmpName = .FirstName.GetValue.ToString
                        End If
                    ElseIf Not .LastName Is Nothing Then
                        tmpName = .LastName.GetValue.ToString
                    ElseIf Not .FullName Is Nothing Then
                        tmpName = .FullName.GetValue.ToString
                    Else
                        tmpName = ""
                    End If
                End With

            Catch
                ' If reading the name parts throws, FullName is tried directly as a fallback.
                If Not tmpContact.FullName Is Nothing Then
                    tmpName = tmpContact.FullName.GetValue.ToString
                Else
                    tmpName = ""
                End If
            End Try

            ' Quotes are doubled after the name is chosen, so every branch above is covered;
            ' "O'Neil" becomes "O''Neil".
            If InStr(tmpName, "'") > 0 Then
                tmpName = Replace(tmpName, "'", "''")
            End If

            Try
                If Not tmpContact.CompanyName Is Nothing Then
                    tmpCompany = tmpContact.CompanyName.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tmpCompany, "'") > 0 Then
                        tmpCompany = Replace(tmpCompany, "'", "''")
                    End If
                Else
                    tmpCompany = ""
                End If

            Catch
                tmpCompany = ""
            End Try


            ' Get contact info

            'address 2'

            Try
                ' If BillAddress itself is Nothing, this member access throws and the Catch leaves
                ' the field empty; the same holds for each address field below. Addr2 fills
                ' address_line_a, and Addr1 is not read.
                If Not tmpContact.BillAddress.Addr2 Is Nothing Then
                    tmpBillAddr2 = tmpContact.BillAddress.Addr2.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tmpBillAddr2, "'") > 0 Then
                        tmpBillAddr2 = Replace(tmpBillAddr2, "'", "''")
                    End If
                Else
                    tmpBillAddr2 = ""
                End If

            Catch

                tmpBillAddr2 = ""
            End Try

            ' Address3 & 4
            Try
                ' Addr3 and Addr4 are merged into the single address_line_b value.
                Dim strAddr4 As String = ""
                If Not tmpContact.BillAddress.Addr3 Is Nothing Then
                    With tmpContact.BillAddress
                        tmpBillAddr3 = .Addr3.GetValue.ToString
                    End With
                Else
                    tmpBillAddr3 = ""
                End If

                If Not (tmpContact.BillAddress.Addr4 Is Nothing) Then
                    With tmpContact.BillAddress
                        strAddr4 = .Addr4.GetValue.ToString
                    End With
                Else

                    strAddr4 = ""
                End If

                ' Only a non-empty Addr4 is appended. Addr3 "Suite 5" with Addr4 "Bldg B" gives
                ' "Suite 5 Bldg B", while an empty Addr3 with Addr4 "Bldg B" gives " Bldg B",
                ' which the Trim below reduces to "Bldg B".
                If Len(strAddr4) > 0 Then
                    tmpBillAddr3 += " " & strAddr4
                End If

                'Trim, truncate & validate

                tmpBillAddr3 = Left(Trim(tmpBillAddr3), 255)

                'Replace single quotations with two single quotations in order to properly insert string into SQL table
                If InStr(tmpBillAddr3, "'") > 0 Then
                    tmpBillAddr3 = Replace(tmpBillAddr3, "'", "''")
                End If

            Catch

                tmpBillAddr3 = ""
            End Try

            ' City
            Try
                If Not tmpContact.BillAddress.City Is Nothing Then

                    tmpCity = tmpContact.BillAddress.City.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tmpCity, "'") > 0 Then
                        tmpCity = Replace(tmpCity, "'", "''")
                    End If


                Else
                    tmpCity = ""
                End If
            Catch

                tmpCity = ""
            End Try

            ' State

            Try
                If Not tmpContact.BillAddress.State Is Nothing Then
                    tmpState = tmpContact.BillAddress.State.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tmpState, "'") > 0 Then
                        tmpState = Replace(tmpState, "'", "''")

                    End If

                Else
                    tmpState = ""
                End If

            Catch

                tmpState = ""
            End Try

            ' zip
            Try
                If Not tmpContact.BillAddress.PostalCode Is Nothing Then
                    tempZip = tmpContact.BillAddress.PostalCode.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempZip, "'") > 0 Then
                        tempZip = Replace(tempZip, "'", "''")
                    End If
                Else
                    tempZip = ""
                End If

            Catch

                tempZip = ""
            End Try

            ' Country
            Try
                ' Unlike every other field, a missing country, or a failure reading it, defaults
                ' to "US" rather than empty.
                If Not tmpContact.BillAddress.Country Is Nothing Then
                    tempCntry = tmpContact.BillAddress.Country.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempCntry, "'") > 0 Then

                        tempCntry = Replace(tempCntry, "'", "''")
                    End If
                Else
                    tempCntry = "US"
                End If

            Catch

                tempCntry = "US"
            End Try


            'Get email
            Try


                If Not tmpContact.Email Is Nothing Then
                    tempEmail = tmpContact.Email.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempEmail, "'") > 0 Then
                        tempEmail = Replace(tempEmail, "'", "''")
                    End If
                Else
                    tempEmail = ""
                End If

            Catch

                tempEmail = ""
            End Try


            ' Sales Tax Setup
            strStaxListId = ""
            strStaxFullName = ""
            strStaxPct = ""
            ' This read sits outside any inner Try, so a tax reference whose ListID cannot be read
            ' throws to the outer Catch and the function returns "Error!".
            If Not tmpContact.ItemSalesTaxRef Is Nothing Then
                strStaxListId = tmpContact.ItemSalesTaxRef.ListID.GetValue
            Else
                strStaxListId = ""
            End If

            ' Add sales tax
            If Len(strStaxListId) > 0 Then
                ' The request set is cleared and set to roll back on error before the lookup, so
                ' anything the caller had queued in it is gone after this call.
                msgSetRequest.ClearRequests()
                msgSetRequest.Attributes.OnError = ENRqOnError.roeRollback
                ' City and state, already quote-doubled, form the names passed for the tax item,
                ' e.g. "Tax - Springfield, IL" and "Sales Tax - Springfield, IL". strStaxFullName
                ' and strStaxPct go in empty.
                cmdInsert1 = QB_SalesTaxItem_Exists(strStaxListId, strStaxFullName, strStaxPct, "Tax - " & tmpCity & ", " & tmpState, "Sales Tax - " & tmpCity & ", " & tmpState, msgSetRequest)
            Else
                ' Without a tax reference the rate is simply "0".
                strStaxPct = "0"
            End If

            ' Whatever the lookup left in strStaxPct, Nothing or an empty string becomes "0", so
            ' nTaxRate is never written as an empty string.
            Try
                If Not strStaxPct Is Nothing Then
                    If Len(strStaxPct) = 0 Then
                        strStaxPct = "0"
                    End If
                Else
                    strStaxPct = "0"
                End If
            Catch
                strStaxPct = "0"
            End Try

            'Replace single quotations with two single quotations in order to properly insert string into SQL table
            If InStr(strStaxPct, "'") > 0 Then
                strStaxPct = Replace(strStaxPct, "'", "''")
            End If


            'Web Page
            tempWeb = ""


            'Phone
            Try
                ' Phone, fax, mobile and pager all follow the same pattern: the value with quotes
                ' doubled, or empty when absent or unreadable. The web address is not read and is
                ' always written empty.
                If Not tmpContact.Phone Is Nothing Then
                    tempPhone = tmpContact.Phone.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempPhone, "'") > 0 Then
                        tempPhone = Replace(tempPhone, "'", "''")
                    End If

                Else
                    tempPhone = ""
                End If


            Catch
                tempPhone = ""
            End Try


            'Fax
            Try
                If Not tmpContact.Fax Is Nothing Then
                    tempFax = tmpContact.Fax.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempFax, "'") > 0 Then
                        tempFax = Replace(tempFax, "'", "''")
                    End If

                Else
                    tempFax = ""
                End If

            Catch
                tempFax = ""
            End Try


            'Mobile
            Try
                If Not tmpContact.Mobile Is Nothing Then
                    tempMobile = tmpContact.Mobile.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempMobile, "'") > 0 Then
                        tempMobile = Replace(tempMobile, "'", "''")
                    End If

                Else
                    tempMobile = ""
                End If

            Catch
                tempMobile = ""
            End Try


            'Pager
            Try
                If Not tmpContact.Pager Is Nothing Then
                    tempPager = tmpContact.Pager.GetValue.ToString
                    'Replace single quotations with two single quotations in order to properly insert string into SQL table
                    If InStr(tempPager, "'") > 0 Then
                        tempPager = Replace(tempPager, "'", "''")
                    End If

                Else
                    tempPager = ""
                End If

            Catch
                tempPager = ""
            End Try


            ' See if the client is in the client table already, then update or add it
            tempInsertStr = "SELECT ID FROM tbClientInfo WHERE employee_id = " & tmpEmpId.ToString & " AND quickbooks_id = '" & strListId.ToString & "'"

            ' The SELECT built above matches on employee_id, inserted without quotes, and on the
            ' escaped ListID; it runs only when the ListID is non-empty.
            If Len(strListId) > 0 Then
                cmdInsert = globalClass.GetDataIntoDataSet(tempInsertStr, "tbClientQuickBooks", rsTData, True)

                ' The Boolean from GetDataIntoDataSet picks the statement: True rewrites the
                ' existing row, and False inserts a new one.
                Select Case cmdInsert
                    Case True
                        ' The UPDATE rewrites every contact field, including contact_website with
                        ' the empty tempWeb, and reactivates the row through nActive and
                        ' client_isactive. It leaves billto_active and shipto_active as they were.
                        tempInsertStr = "UPDATE tbClientInfo SET contact_name='" & tmpName.ToString & "', client_name='" & tmpCompany.ToString & "', address_line_a='" & tmpBillAddr2.ToString & "', address_line_b='" & tmpBillAddr3.ToString & "', address_city='" & tmpCity.ToString & "', address_state='" & tmpState.ToString & "', address_postalcode='" & tempZip.ToString & "', address_country='" & tempCntry.ToString & "', contact_email='" & tempEmail.ToString & "', contact_website='" & tempWeb.ToString & "', contact_phoneNumber='" & tempPhone.ToString & "', contact_faxNumber='" & tempFax.ToString & "', contact_phoneMobile='" & tempMobile.ToString & "', contact_phonePager='" & tempPager.ToString & "', nTaxRate='" & strStaxPct.ToString & "', nActive=1, client_isactive=1  WHERE employee_id = " & tmpEmpId.ToString & " AND quickbooks_id = '" & strListId.ToString & "'"
                    Case False
                        ' A new row starts with nActive, client_isactive and billto_active at 1
                        ' and shipto_active at 0. It stores employee_id and quickbooks_id, so a
                        ' later import of the same customer for the same employee matches the
                        ' SELECT above and takes the UPDATE path.
                        tempInsertStr = "INSERT INTO tbClientInfo (contact_name, client_name, address_line_a, address_line_b, address_city, address_state, address_postalcode, address_country, contact_email, contact_website, contact_phoneNumber, contact_faxNumber, contact_phoneMobile, contact_phonePager, nTaxRate, nActive, client_isactive, billto_active, shipto_active, employee_id, quickbooks_id) VALUES('" & tmpName.ToString & "' , '" & tmpCompany.ToString & "','" & tmpBillAddr2.ToString & "', '" & tmpBillAddr3.ToString & "', '" & tmpCity.ToString & "', '" & tmpState.ToString & "', '" & tempZip.ToString & "', '" & tempCntry.ToString & "', '" & tempEmail.ToString & "', '" & tempWeb.ToString & "', '" & tempPhone.ToString & "', '" & tempFax.ToString & "', '" & tempMobile.ToString & "', '" & tempPager.ToString & "', '" & strStaxPct.ToString & "', 1, 1, 1, 0, " & tmpEmpId.ToString & ", '" & strListId.ToString & "')"

                End Select

                ' The same variable now holds whether the write succeeded, which is all the return
                ' value reflects.
                cmdInsert = globalClass.GetDataAndUpdate(tempInsertStr, 0, "", "", False)
            Else
                ' With no ListID there is no key to match or store, so the customer is not saved.
                cmdInsert = False
            End If


            ' Callers get only these two strings; the cause of a failure is not passed back.
            If cmdInsert = True Then
                Return "Success!"
            Else

                Return "Error!"

            End If
        Catch ex As Exception
            ' Any unexpected exception, such as one from the tax reference or the database calls,
            ' ends here with the same "Error!" as a failed write.
            Return "Error!"
        Finally

            ' Drops the local DataSet reference on every exit path, including the early returns
            ' and the Catch.
            If Not rsTData Is Nothing Then
                rsTData = Nothing
            End If
        End Try

    End Function

#End Region

#End Region
End Module
