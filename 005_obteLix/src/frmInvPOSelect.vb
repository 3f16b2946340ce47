''' <summary>
''' Lets the user choose between creating a new invoice or purchase order and editing an existing
''' one. The caller sets bINVOICE, and sDOC_NUM for editing, before showing the form. Load relabels
''' the controls for that mode. Send either calls AddInvoice on the main form or opens
''' frmSearch_Invoices in edit mode on the matching list.
''' </summary>
Public Class frmInvPOSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Load reads this once to pick captions, so it must be set before the form is shown.
    ''' </summary>
    Public bINVOICE As Boolean = False
    Public bCREATE As Boolean = False
    ''' <summary>
    ''' Handed to the search form as its document id when the edit option is chosen.
    ''' </summary>
    Public sDOC_NUM As String = ""
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Try
            If Me.RadioButton1.Checked = True Then
                ' The create call gets the mode flag, True and an empty string. The dialog closes
                ' only if the call returns without throwing.
                globalClass.frm_Main.AddInvoice(bINVOICE, True, "")
                Me.Close()
            ElseIf Me.radioEdit.Checked = True Then
                Dim frm As New frmSearch_Invoices
                ' The two radio buttons are set opposite to each other so the search form opens on
                ' the list matching this dialog's mode.
                If bINVOICE = True Then
                    frm.radioInvoices.Checked = True
                    frm.radioPurchOrders.Checked = False
                Else
                    frm.radioInvoices.Checked = False
                    frm.radioPurchOrders.Checked = True
                End If
                frm.sDOC_ID = sDOC_NUM
                frm.bEDIT = True
                ' ShowDialog blocks, so this dialog closes only after the search form is
                ' dismissed.
                frm.ShowDialog()
                Me.Close()
                frm = Nothing
            ElseIf Me.RadioButton2.Checked = True Then
                MessageBox.Show("Please contact Support to activate.", "Purchase Order functions", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' A failure in either path is reported with its message and the dialog stays open.
            MessageBox.Show("Problem continuing with the Purchase Order function - " & vbCrLf & ex.Message.ToString & vbCrLf & vbCrLf & "Please contact Support.", "Purchase Order - Step 1", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub frmInvPOSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If bINVOICE = True Then
                Me.Text = "Invoice"
                Me.Label1.Text = "Invoice"
                Me.RadioButton1.Text = "Create New Invoice"
                Me.radioEdit.Text = "Edit Invoice"
                Me.RadioButton2.Visible = False
            Else
                Me.Text = "Purchase Order"
                Me.Label1.Text = "Purchase Order"
                Me.RadioButton1.Text = "Create New Purchase Order"
                Me.radioEdit.Text = "Edit Purchase Order"
                Me.RadioButton2.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
