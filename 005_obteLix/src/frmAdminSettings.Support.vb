''' <summary>
''' What Apply and the lookup save call on the window besides the area code in the other parts.
''' </summary>
Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Apply turns the users grid off (False) while it saves the grid's rows.
    ''' </summary>
    Private Sub subEnableUserGrid(ByVal bEnable As Boolean)
        grdUserAdmin.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' After Apply, the lists the other windows keep (templates, lookup lists, custom labels) are
    ''' read again from the database, so they show what was stored.
    ''' </summary>
    Private Sub subLoadSettings()
        globalClass.LoadLookupData("")
    End Sub

    ''' <summary>
    ''' Apply ends the program's dial-up connection to the Internet server when it no longer works
    ''' over it. There is no dial-up connection here, so nothing is ended.
    ''' </summary>
    Private Sub DisconnectFromInternet()
    End Sub

    ''' <summary>
    ''' After a lookup list is saved and read again, its rows can be picked by their row buttons
    ''' (to delete them) again.
    ''' </summary>
    Private Sub enableRowButtons()
        grdLookup.RowHeadersVisible = True
    End Sub

End Class
