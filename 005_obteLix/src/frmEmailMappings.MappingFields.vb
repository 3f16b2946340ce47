#Region "Option Statements"
Option Explicit On
Option Strict On
#End Region

#Region "Imports Statements"
Imports System
Imports Microsoft.VisualBasic
#End Region
Partial Public Class frmEmailMappings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills one mapping row from stored settings. The label gets the caption, the text box gets
    ''' the mapped value and the checkbox gets the enabled flag, then the row's text box and
    ''' checkbox are registered. All twenty-eight cases follow the same steps, so a new field needs
    ''' its own Case that repeats every one of them.
    ''' </summary>
    Private Sub SetMappingFields(ByVal strFieldName As String, ByVal strColumnHeaderText As String, ByVal strValue As String, ByVal strMapCheck As String)
        ' strFieldName is matched against the label's name exactly, and case-sensitively under the
        ' default binary comparison. A name with no matching Case falls through and leaves every
        ' control and both registries untouched.
        Select Case strFieldName
            ' The Case text is the label's name; the text box and checkbox filled in this branch
            ' are the matching txtMap_ and chkMap_ controls with the same suffix, referred to
            ' directly rather than looked up from strFieldName.
            Case "labelMap_UD1"
                ' ToString on a String returns the same text but throws NullReferenceException
                ' when the argument is Nothing. Callers must therefore pass a string, never
                ' Nothing, for both the caption and the value.
                labelMap_UD1.Text = strColumnHeaderText.ToString
                ' The label is assigned before the text box. If strValue is Nothing, this line
                ' throws after labelMap_UD1 already shows the new caption, and the row is left
                ' half filled: old text, old check state and no registry entries.
                txtMap_UD1.Text = strValue.ToString
                ' Only the exact text "1" turns the mapping on. "0", "True", " 1" or Nothing all
                ' leave the box unchecked, since VB string equality treats Nothing as an empty
                ' string.
                If strMapCheck = "1" Then
                    ' Windows Forms raises CheckedChanged only when Checked actually changes
                    ' value, so any handler on chkMap_UD1 runs here, before the row's controls are
                    ' added to the registries below.
                    chkMap_UD1.Checked = True
                Else
                    ' Setting False explicitly means a refill always overwrites the box. Without
                    ' it, a box left checked from an earlier call would keep its old state.
                    chkMap_UD1.Checked = False
                End If
                ' Both registries are keyed by the text box's and checkbox's own Name, not by
                ' strFieldName, so later lookups must use the control names. Both entries are
                ' added on every call, so calling twice with the same field name adds the same
                ' keys a second time. Each field should be set at most once for the life of the
                ' registries.
                m_Controls.Add(txtMap_UD1.Name, txtMap_UD1)
                ' The checkbox is added after the text box. If the text box Add fails, this line
                ' never runs, so the two registries agree only when both calls in a branch
                ' succeed.
                m_Controls_ChkBox.Add(chkMap_UD1.Name, chkMap_UD1)

            ' For example, SetMappingFields("labelMap_UD2", "Department", "Sales", "0") shows
            ' Department, puts Sales in txtMap_UD2, clears chkMap_UD2 and registers both controls.
            Case "labelMap_UD2"
                labelMap_UD2.Text = strColumnHeaderText.ToString
                ' Setting Text raises TextChanged when the content differs. That happens before
                ' chkMap_UD2 is set, so a handler reading the checkbox at that moment sees its
                ' state from design time or an earlier fill.
                txtMap_UD2.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD2.Checked = True
                Else
                    chkMap_UD2.Checked = False
                End If
                m_Controls.Add(txtMap_UD2.Name, txtMap_UD2)
                m_Controls_ChkBox.Add(chkMap_UD2.Name, chkMap_UD2)

            ' For example, SetMappingFields("labelMap_UD3", "Region", "", "1") shows Region on the
            ' label, empties txtMap_UD3, checks chkMap_UD3 and registers both controls.
            Case "labelMap_UD3"
                labelMap_UD3.Text = strColumnHeaderText.ToString
                txtMap_UD3.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD3.Checked = True
                Else
                    chkMap_UD3.Checked = False
                End If
                m_Controls.Add(txtMap_UD3.Name, txtMap_UD3)
                m_Controls_ChkBox.Add(chkMap_UD3.Name, chkMap_UD3)

            ' With strMapCheck "0", the Else branch runs and chkMap_UD4 ends unchecked, even if it
            ' was checked before this call.
            Case "labelMap_UD4"
                labelMap_UD4.Text = strColumnHeaderText.ToString
                txtMap_UD4.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD4.Checked = True
                Else
                    chkMap_UD4.Checked = False
                End If
                m_Controls.Add(txtMap_UD4.Name, txtMap_UD4)
                m_Controls_ChkBox.Add(chkMap_UD4.Name, chkMap_UD4)

            Case "labelMap_UD5"
                labelMap_UD5.Text = strColumnHeaderText.ToString
                txtMap_UD5.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD5.Checked = True
                Else
                    chkMap_UD5.Checked = False
                End If
                m_Controls.Add(txtMap_UD5.Name, txtMap_UD5)
                m_Controls_ChkBox.Add(chkMap_UD5.Name, chkMap_UD5)

            Case "labelMap_UD6"
                labelMap_UD6.Text = strColumnHeaderText.ToString
                txtMap_UD6.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD6.Checked = True
                Else
                    chkMap_UD6.Checked = False
                End If
                m_Controls.Add(txtMap_UD6.Name, txtMap_UD6)
                m_Controls_ChkBox.Add(chkMap_UD6.Name, chkMap_UD6)

            Case "labelMap_UD7"
                labelMap_UD7.Text = strColumnHeaderText.ToString
                txtMap_UD7.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD7.Checked = True
                Else
                    chkMap_UD7.Checked = False
                End If
                m_Controls.Add(txtMap_UD7.Name, txtMap_UD7)
                m_Controls_ChkBox.Add(chkMap_UD7.Name, chkMap_UD7)

            ' Assigning Text replaces anything already typed into txtMap_UD8. A refill with
            ' strValue "A" leaves exactly "A", and earlier edits are not kept.
            Case "labelMap_UD8"
                labelMap_UD8.Text = strColumnHeaderText.ToString
                txtMap_UD8.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD8.Checked = True
                Else
                    chkMap_UD8.Checked = False
                End If
                m_Controls.Add(txtMap_UD8.Name, txtMap_UD8)
                m_Controls_ChkBox.Add(chkMap_UD8.Name, chkMap_UD8)

            Case "labelMap_UD9"
                labelMap_UD9.Text = strColumnHeaderText.ToString
                txtMap_UD9.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD9.Checked = True
                Else
                    chkMap_UD9.Checked = False
                End If
                m_Controls.Add(txtMap_UD9.Name, txtMap_UD9)
                m_Controls_ChkBox.Add(chkMap_UD9.Name, chkMap_UD9)

            ' This Case, not the one for labelMap_UD1, handles "labelMap_UD10", because Select
            ' Case compares the whole string rather than a prefix. The same holds for UD11 to
            ' UD14.
            Case "labelMap_UD10"
                labelMap_UD10.Text = strColumnHeaderText.ToString
                txtMap_UD10.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD10.Checked = True
                Else
                    chkMap_UD10.Checked = False
                End If
                m_Controls.Add(txtMap_UD10.Name, txtMap_UD10)
                m_Controls_ChkBox.Add(chkMap_UD10.Name, chkMap_UD10)

            Case "labelMap_UD11"
                labelMap_UD11.Text = strColumnHeaderText.ToString
                txtMap_UD11.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD11.Checked = True
                Else
                    chkMap_UD11.Checked = False
                End If
                m_Controls.Add(txtMap_UD11.Name, txtMap_UD11)
                m_Controls_ChkBox.Add(chkMap_UD11.Name, chkMap_UD11)

            Case "labelMap_UD12"
                labelMap_UD12.Text = strColumnHeaderText.ToString
                txtMap_UD12.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD12.Checked = True
                Else
                    chkMap_UD12.Checked = False
                End If
                m_Controls.Add(txtMap_UD12.Name, txtMap_UD12)
                m_Controls_ChkBox.Add(chkMap_UD12.Name, chkMap_UD12)


            ' A name built as "labelMap_UD" & n reaches a branch only for n from 1 to 14. Values
            ' such as 0 or 15 match nothing and change nothing.
            Case "labelMap_UD13"
                labelMap_UD13.Text = strColumnHeaderText.ToString
                txtMap_UD13.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD13.Checked = True
                Else
                    chkMap_UD13.Checked = False
                End If
                m_Controls.Add(txtMap_UD13.Name, txtMap_UD13)
                m_Controls_ChkBox.Add(chkMap_UD13.Name, chkMap_UD13)

            ' UD14 is the last user-defined row. Anything past it needs new designer controls as
            ' well as a new Case, since every branch names its controls at compile time.
            Case "labelMap_UD14"
                labelMap_UD14.Text = strColumnHeaderText.ToString
                txtMap_UD14.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_UD14.Checked = True
                Else
                    chkMap_UD14.Checked = False
                End If
                m_Controls.Add(txtMap_UD14.Name, txtMap_UD14)
                m_Controls_ChkBox.Add(chkMap_UD14.Name, chkMap_UD14)

            ' From here on the named contact fields use the same steps as the user-defined ones.
            ' Only the controls differ, and each Case touches only its own label, text box and
            ' checkbox.
            Case "labelMap_Pager"
                ' The caption comes from strColumnHeaderText, not from the field name, so
                ' labelMap_Pager shows whatever header text the caller passes in.
                labelMap_Pager.Text = strColumnHeaderText.ToString
                txtMap_Pager.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Pager.Checked = True
                Else
                    chkMap_Pager.Checked = False
                End If
                m_Controls.Add(txtMap_Pager.Name, txtMap_Pager)
                m_Controls_ChkBox.Add(chkMap_Pager.Name, chkMap_Pager)

            ' An empty strColumnHeaderText is accepted and leaves labelMap_Fax blank. Only Nothing
            ' makes the ToString call throw.
            Case "labelMap_Fax"
                labelMap_Fax.Text = strColumnHeaderText.ToString
                txtMap_Fax.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Fax.Checked = True
                Else
                    chkMap_Fax.Checked = False
                End If
                m_Controls.Add(txtMap_Fax.Name, txtMap_Fax)
                m_Controls_ChkBox.Add(chkMap_Fax.Name, chkMap_Fax)

            Case "labelMap_Mobile"
                labelMap_Mobile.Text = strColumnHeaderText.ToString
                txtMap_Mobile.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Mobile.Checked = True
                Else
                    chkMap_Mobile.Checked = False
                End If
                m_Controls.Add(txtMap_Mobile.Name, txtMap_Mobile)
                m_Controls_ChkBox.Add(chkMap_Mobile.Name, chkMap_Mobile)

            ' For example, SetMappingFields("labelMap_Phone", "Phone", "", "0") shows Phone,
            ' empties txtMap_Phone, unchecks chkMap_Phone and still registers both controls.
            ' Registration does not depend on the check flag.
            Case "labelMap_Phone"
                labelMap_Phone.Text = strColumnHeaderText.ToString
                txtMap_Phone.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Phone.Checked = True
                Else
                    chkMap_Phone.Checked = False
                End If
                m_Controls.Add(txtMap_Phone.Name, txtMap_Phone)
                m_Controls_ChkBox.Add(chkMap_Phone.Name, chkMap_Phone)

            Case "labelMap_Website"
                labelMap_Website.Text = strColumnHeaderText.ToString
                txtMap_Website.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Website.Checked = True
                Else
                    chkMap_Website.Checked = False
                End If
                m_Controls.Add(txtMap_Website.Name, txtMap_Website)
                m_Controls_ChkBox.Add(chkMap_Website.Name, chkMap_Website)

            ' An empty strValue clears txtMap_Email, because ToString on an empty string returns
            ' an empty string. The row is still registered, so later lookups find the text box
            ' with no text.
            Case "labelMap_Email"
                labelMap_Email.Text = strColumnHeaderText.ToString
                txtMap_Email.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Email.Checked = True
                Else
                    chkMap_Email.Checked = False
                End If
                m_Controls.Add(txtMap_Email.Name, txtMap_Email)
                m_Controls_ChkBox.Add(chkMap_Email.Name, chkMap_Email)

            Case "labelMap_Country"
                labelMap_Country.Text = strColumnHeaderText.ToString
                txtMap_Country.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Country.Checked = True
                Else
                    chkMap_Country.Checked = False
                End If
                m_Controls.Add(txtMap_Country.Name, txtMap_Country)
                m_Controls_ChkBox.Add(chkMap_Country.Name, chkMap_Country)

            ' Only the matching Case runs, so the order of the Cases does not affect the result.
            ' Rows can be filled in any sequence.
            Case "labelMap_PostalCode"
                labelMap_PostalCode.Text = strColumnHeaderText.ToString
                txtMap_PostalCode.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_PostalCode.Checked = True
                Else
                    chkMap_PostalCode.Checked = False
                End If
                m_Controls.Add(txtMap_PostalCode.Name, txtMap_PostalCode)
                m_Controls_ChkBox.Add(chkMap_PostalCode.Name, chkMap_PostalCode)

            Case "labelMap_State"
                labelMap_State.Text = strColumnHeaderText.ToString
                txtMap_State.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_State.Checked = True
                Else
                    chkMap_State.Checked = False
                End If
                m_Controls.Add(txtMap_State.Name, txtMap_State)
                m_Controls_ChkBox.Add(chkMap_State.Name, chkMap_State)

            ' The City branch checks the same single value "1" as every other branch. A caller
            ' storing the flag differently, such as "Y", gets an unchecked box here.
            Case "labelMap_City"
                labelMap_City.Text = strColumnHeaderText.ToString
                txtMap_City.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_City.Checked = True
                Else
                    chkMap_City.Checked = False
                End If
                m_Controls.Add(txtMap_City.Name, txtMap_City)
                m_Controls_ChkBox.Add(chkMap_City.Name, chkMap_City)

            ' labelMap_Address1 and labelMap_Address2 have separate Cases and separate controls,
            ' so filling one never changes the other's text, check state or registry entries.
            Case "labelMap_Address1"
                labelMap_Address1.Text = strColumnHeaderText.ToString
                txtMap_Address1.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Address1.Checked = True
                Else
                    chkMap_Address1.Checked = False
                End If
                ' The key is the Name string read at this moment. Renaming the control later does
                ' not update the stored key, because strings are immutable and the registry holds
                ' the old value.
                m_Controls.Add(txtMap_Address1.Name, txtMap_Address1)
                m_Controls_ChkBox.Add(chkMap_Address1.Name, chkMap_Address1)

            Case "labelMap_Address2"
                labelMap_Address2.Text = strColumnHeaderText.ToString
                txtMap_Address2.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_Address2.Checked = True
                Else
                    chkMap_Address2.Checked = False
                End If
                m_Controls.Add(txtMap_Address2.Name, txtMap_Address2)
                m_Controls_ChkBox.Add(chkMap_Address2.Name, chkMap_Address2)

            ' The registries hold references to the form's own controls, not copies. Changes made
            ' later through a registry lookup show directly in txtMap_CompanyName and
            ' chkMap_CompanyName.
            Case "labelMap_CompanyName"
                labelMap_CompanyName.Text = strColumnHeaderText.ToString
                txtMap_CompanyName.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_CompanyName.Checked = True
                Else
                    chkMap_CompanyName.Checked = False
                End If
                m_Controls.Add(txtMap_CompanyName.Name, txtMap_CompanyName)
                m_Controls_ChkBox.Add(chkMap_CompanyName.Name, chkMap_CompanyName)

            ' ContactName is the last branch. After it the Select ends, so no further Case or
            ' fallback handles unmatched names.
            Case "labelMap_ContactName"
                labelMap_ContactName.Text = strColumnHeaderText.ToString
                txtMap_ContactName.Text = strValue.ToString
                If strMapCheck = "1" Then
                    chkMap_ContactName.Checked = True
                Else
                    chkMap_ContactName.Checked = False
                End If
                ' After the contact name row is filled, m_Controls and m_Controls_ChkBox each gain
                ' one entry. A full pass over all twenty-eight names adds twenty-eight to each.
                m_Controls.Add(txtMap_ContactName.Name, txtMap_ContactName)
                m_Controls_ChkBox.Add(chkMap_ContactName.Name, chkMap_ContactName)

        End Select
    End Sub

End Class
