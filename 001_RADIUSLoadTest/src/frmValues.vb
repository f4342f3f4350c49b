''' <summary>
''' Dialog for editing three integer settings (session time, upload and download): it shows the
''' current Settings values on load and writes them back only when OK finds all three fields valid,
''' while Cancel closes without saving.
''' </summary>
Public Class frmValues
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmValues_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtSessionTime.Text = Settings.SessionTime.ToString
        txtUpload.Text = Settings.Upload.ToString
        txtDownload.Text = Settings.Download.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Each field must be numeric and no larger than Integer.MaxValue in magnitude, so the CInt
        ' conversions below stay within Integer range.
        If Not IsNumeric(txtSessionTime.Text) OrElse Math.Abs(CDbl(txtSessionTime.Text)) > Integer.MaxValue Then
            MsgBox("Invalid Session Time.")
            Return
        End If
        If Not IsNumeric(txtUpload.Text) OrElse Math.Abs(CDbl(txtUpload.Text)) > Integer.MaxValue Then
            MsgBox("Invalid Upload size.")
            Return
        End If
        If Not IsNumeric(txtDownload.Text) OrElse Math.Abs(CDbl(txtDownload.Text)) > Integer.MaxValue Then
            MsgBox("Invalid Download Size.")
            Return
        End If
        ' Settings changes only after all three checks pass, so it is never left partly updated;
        ' CInt rounds fractions, so "2.5" becomes 2.
        Settings.SessionTime = CInt(txtSessionTime.Text)
        Settings.Upload = CInt(txtUpload.Text)
        Settings.Download = CInt(txtDownload.Text)
        Me.Close()
    End Sub
End Class
