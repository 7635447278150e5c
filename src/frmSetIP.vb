' Dialog for entering an IPv4 address and subnet mask. The caller sets the properties to prefill
' the boxes, and after OK reads back the trimmed values.
Imports System.Windows.Forms

Public Class frmSetIP

    Public Property IPAddressValue As String
    Public Property SubnetValue As String
    Public Property GatewayValue As String

    Private Sub frmSetIP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtIPv4.Text = IPAddressValue
        txtSubnetMask.Text = SubnetValue
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Blank fields keep the dialog open with a warning; the address format is not checked.
        If String.IsNullOrWhiteSpace(txtIPv4.Text) OrElse String.IsNullOrWhiteSpace(txtSubnetMask.Text) Then
            MessageBox.Show("Please fill in all fields.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            IPAddressValue = txtIPv4.Text.Trim()
            SubnetValue = txtSubnetMask.Text.Trim()
            ' No gateway box is read, so OK always leaves the gateway empty.
            GatewayValue = ""
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
