''' <summary>
''' Shows the About dialog for PLC Logger. On load it fills in the product version and, based on the
''' license type, the edition name, a license note, the OPC tag limit and whether several instances
''' may run. Its two links open the developer site and the license agreement form.
''' </summary>
Public Class frmVersion

    Const DEVELOPER_SITE = "http://www.plclogger.example"

    Private Sub lnkWebsite_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        OpenURL(DEVELOPER_SITE)
    End Sub

    ''' <summary>
    ''' Passing the address to Process.Start lets the shell open it with its registered default
    ''' program.
    ''' </summary>
    Private Sub OpenURL(ByVal URL As String)
        System.Diagnostics.Process.Start(URL)
    End Sub

    Private Sub lnkLicense_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLicense.LinkClicked
        ' Show opens the license form modelessly, so this dialog stays usable beside it.
        frmLicAgree.Show()
    End Sub

    Private Sub frmVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Show the version...
        lblVersion.Text = "PLC Logger " & Application.ProductVersion
        'Check the license type...

        If LicType = LICENSE_TYPE.Professional Then 'Professional edition selected...

            ' Only the Professional and Lite types are handled; any other license type leaves
            ' these labels with their designer text.
            lblSoftEdition.Text = "(Professional Edition)"

            lblLicInfo1.Text = ("Note: PLC Logger " & Application.ProductVersion & " has been upgraded") 'This is a professional edition license...
            lblLicInfo2.Text = "to Professional Edition."

            ' The figure comes from the edition's constant, not from the number of tags actually
            ' configured.
            lblTagNo.Text = ("Total OPC tags: " & MAX_OPC_TAG_PRO & ".")

            lblMultiApp.Text = "Multiple instances :  Yes."

        ElseIf LicType = LICENSE_TYPE.Lite Then 'Lite edition selected...
            lblSoftEdition.Text = "(Lite Edition)"

            lblLicInfo1.Text = ("Note: PLC Logger " & Application.ProductVersion & " (Lite Edition) is") 'This is a free licence...
            lblLicInfo2.Text = "a free software."

            lblTagNo.Text = ("Total OPC tags: " & MAX_OPC_TAG_LITE & ".")

            lblMultiApp.Text = "Multiple instances :  No."

        End If

    End Sub
End Class
