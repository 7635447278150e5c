' Dialog asking whether to open a device by HTTPS or HTTP; the caller reads UseHttps after an OK
' result.
Imports System.Windows.Forms

Public Class frmHttpSelector
    Public Property UseHttps As Boolean = False

    Public Sub New(ip As String)
        InitializeComponent()

        lblMessage.Text = "Open device at " & ip & ". Select protocol:"
        ' AutoSize makes Right track the text width, so the combo box placed beside the label
        ' clears its text.
        lblMessage.AutoSize = True

        cbProtocol.Location = New Point(lblMessage.Right + 5, lblMessage.Top)
        cbProtocol.Width = 80
        cbProtocol.DropDownStyle = ComboBoxStyle.DropDownList
        cbProtocol.Items.Clear()
        cbProtocol.Items.Add("HTTPS")
        cbProtocol.Items.Add("HTTP")
        cbProtocol.SelectedIndex = 0
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ' Any text other than HTTP, including the default first item, selects HTTPS.
        If cbProtocol.Text = "HTTP" Then
            UseHttps = False
        Else
            UseHttps = True
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
