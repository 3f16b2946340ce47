Imports System.Reflection
Imports obteLix
Imports Xunit

''' <summary>
''' What the customer and inventory job tests do as the user: click a toolbar button, a picture
''' or a tab of a window, press Enter in a box; and the rows a job stores, read and written with
''' the program's own parameter queries.
''' </summary>
Public MustInherit Class UserSteps
    ''' <summary>Runs a statement on the program's database (its ? markers take the values).</summary>
    Protected Shared Sub Sql(ByVal sSQL As String, ByVal ParamArray arrValues() As Object)
        globalClass.ExecuteParameterSQL(sSQL, arrValues)
    End Sub

    ''' <summary>The rows of a query on the program's database.</summary>
    Protected Shared Function Rows(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As DataRow()
        Return globalClass.FillParameterDataSet(sSQL, "Rows", arrValues).Tables(0).Rows.Cast(Of DataRow)().ToArray()
    End Function

    ''' <summary>Clicks the button of that text in the window's toolbar.</summary>
    Protected Shared Sub ClickTool(ByVal frm As Form, ByVal sText As String)
        Dim oItem As ToolStripItem = frm.Controls.OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).FirstOrDefault(Function(i) i.Text = sText)
        Assert.True(oItem IsNot Nothing AndAlso oItem.Enabled, "No enabled toolbar button " & sText & " on " & frm.Name)
        oItem.PerformClick()
        Pump(50)
    End Sub

    ''' <summary>Clicks the control of that name (a button or a picture used as one).</summary>
    Protected Shared Sub Click(ByVal frm As Control, ByVal sName As String)
        Dim ctl As Control = Find(frm, sName)
        Assert.True(ctl.Enabled, sName & " is disabled")
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
        Pump(50)
    End Sub

    ''' <summary>
    ''' Types the text into the box of that name and leaves the box (which validates it, so a
    ''' bound box writes its value to its row).
    ''' </summary>
    Protected Shared Sub TypeIn(ByVal frm As Control, ByVal sName As String, ByVal sText As String)
        Dim ctl As Control = Find(frm, sName)
        Assert.True(ctl.Enabled, sName & " is disabled")
        ctl.Text = sText
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {New System.ComponentModel.CancelEventArgs()})
        GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
        Pump(20)
    End Sub

    ''' <summary>Presses a key in the control of that name.</summary>
    Protected Shared Sub Press(ByVal frm As Control, ByVal sName As String, ByVal nKey As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(frm, sName), New Object() {New KeyEventArgs(nKey)})
        Pump(50)
    End Sub

    ''' <summary>Clicks the tab of that page name in the window's tab control.</summary>
    Protected Shared Sub ClickTab(ByVal frm As Control, ByVal sTabControl As String, ByVal sPage As String)
        Dim tc As TabControl = CType(Find(frm, sTabControl), TabControl)
        tc.SelectedTab = tc.TabPages.Cast(Of TabPage)().Single(Function(p) p.Name = sPage)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tc, New Object() {EventArgs.Empty})
        Pump(50)
    End Sub

    ''' <summary>Picks the entry of that text in the list box of that name.</summary>
    Protected Shared Sub Choose(ByVal frm As Control, ByVal sName As String, ByVal sText As String)
        Dim cbo As ComboBox = CType(Find(frm, sName), ComboBox)
        Dim nIndex As Integer = cbo.FindStringExact(sText)
        Assert.True(nIndex >= 0, sName & " lacks " & sText)
        cbo.SelectedIndex = nIndex
        Pump(50)
    End Sub

    ''' <summary>Drops the list of the list box down; returns the drop-down (Mono's list of the box).</summary>
    Protected Shared Function DropDown(ByVal cbo As ComboBox) As Control
        cbo.DroppedDown = True
        Pump(50)
        Return CType(GetType(ComboBox).GetField("listbox_ctrl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cbo), Control)
    End Function

    ''' <summary>Picks the entry of that text in the list box of that name with the mouse: drops the list down and clicks the entry.</summary>
    Protected Shared Sub PickInList(ByVal frm As Control, ByVal sName As String, ByVal sText As String)
        Dim cbo As ComboBox = CType(Find(frm, sName), ComboBox)
        Dim nIndex As Integer = cbo.FindStringExact(sText)
        Assert.True(nIndex >= 0, sName & " lacks " & sText)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(DropDown(cbo), New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, nIndex * cbo.ItemHeight + cbo.ItemHeight \ 2, 0)})
        Pump(50)
    End Sub

    ''' <summary>
    ''' Does what opens a modal dialog, and once the dialog waits for the user, does the user's
    ''' steps in it (which close it: OK, Cancel); messages the dialog shows are answered meanwhile.
    ''' </summary>
    Protected Shared Sub InDialog(ByVal sFormName As String, ByVal open As Action, ByVal steps As Action(Of Form))
        Dim bSeen As Boolean = False
        Dim exFault As Exception = Nothing
        Dim tmrDialog As New Timer()
        tmrDialog.Interval = 50
        AddHandler tmrDialog.Tick, Sub()
                                       Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.GetType().Name = sFormName AndAlso f.Visible AndAlso f.Modal AndAlso f.Enabled)
                                       If frm Is Nothing Then Return
                                       tmrDialog.Stop()
                                       bSeen = True
                                       Try
                                           steps(frm)
                                       Catch ex As Exception
                                           exFault = ex
                                       End Try
                                       If frm.Visible Then frm.Close()
                                   End Sub
        tmrDialog.Start()
        Try
            open()
        Finally
            tmrDialog.Stop()
            tmrDialog.Dispose()
        End Try
        Assert.True(bSeen, sFormName & " was not shown. Messages: " & String.Join(" | ", Messages))
        If exFault IsNot Nothing Then Throw New Exception("In " & sFormName & ": " & exFault.ToString())
    End Sub

    ''' <summary>Takes the message the program showed last, which the test expects.</summary>
    Protected Shared Function TakeMessage() As String
        Assert.True(Messages.Count > 0, "The program showed no message")
        Dim sMessage As String = Messages(Messages.Count - 1)
        Messages.RemoveAt(Messages.Count - 1)
        Return sMessage
    End Function
End Class
