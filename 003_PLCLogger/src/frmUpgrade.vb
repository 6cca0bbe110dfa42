''' <summary>
''' Reads two hardware identifiers through a SoftLic object on Load, keeps them in fields, shows
''' them joined by an underscore as the ID code, and sizes the form around that label. The upgrade
''' button checks the typed code and passes it with the ID code to SoftLic.Decode_LicVersion. A
''' result of 1 writes a licence file beside the executable and closes the form; any other result
''' only reports an invalid code. The email button builds a mailto link from the same two fields and
''' opens it through OpenURL, so Load must have filled them first.
''' </summary>
Public Class frmUpgrade
  Private Const UPGRADE_EMAIL As String = "mailto:support@northwind.example"

  ''' <summary>
  ''' Both fields are set in Load and reused by the email button, so the mailed ID code matches the
  ''' one the label shows.
  ''' </summary>
  Private mDiskNo As String
  Private mMBSerial As String

  Private Sub frmUpgrade_Load(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles MyBase.Load
    Dim _getSoft_id As SoftLic

    _getSoft_id = New SoftLic

    mDiskNo = _getSoft_id.DiskSerialNumber
    mMBSerial = _getSoft_id.MB_SerialNumber()

    ' Returning here skips setting the ID label and all of the sizing below.
    If mDiskNo = "" Or mMBSerial = "" Then
      MsgBox("Failed to read the software ID code !", MsgBoxStyle.Critical, _
              "PLC Logger error")

      Exit Sub
    End If

    lblIDCode.Text = mDiskNo & "_" & mMBSerial

    _getSoft_id = Nothing

    lblVersion.Text = "PLC Logger " & Application.ProductVersion

    ' The group box spans the caption label, the ID label and a 40-pixel margin. For example, a
    ' caption at Left 10 with width 100 and an ID label 200 wide give 350.
    grpUpgradeBox.Width = lblUpgardeSoftId.Left + lblUpgardeSoftId.Width + lblIDCode.Width + 40
    ' The code box is 90% of the ID label width, so a 200-wide label gives 180.
    txtUpgradeCode.Width = CInt(lblIDCode.Width * 0.9)
    cmdUpgrade.Left = CInt(Me.Width * 0.24)
    cmdClose.Left = cmdUpgrade.Left + cmdUpgrade.Width + 60

    Me.Width = grpUpgradeBox.Width + 40
    Me.Height = lblNote2.Top + lblNote2.Height + 50

  End Sub

  Private Sub OpenURL(ByVal URL As String)
    ' Any exception from Process.Start jumps to L0, so a failed launch shows a message instead of
    ' propagating.
    On Error GoTo L0

    If URL = "" Then
      MsgBox("Unable to launch the application or file ! ", MsgBoxStyle.Critical, _
                                                        "PLC Logger error")
      Exit Sub
    End If

    ' Process.Start hands the string to the shell, so a mailto link opens the default mail client.
    System.Diagnostics.Process.Start(URL)

    Exit Sub
L0:
    MsgBox("Error occured while lauching the application or file ! ", MsgBoxStyle.Critical, _
                          "PLC Logger error")
  End Sub

  Private Sub cmdClose_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles cmdClose.Click

    Me.Close()
  End Sub

  Private Sub cmdUpgrade_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles cmdUpgrade.Click

    Dim _SoftLic As SoftLic


    ' An empty code, a missing ID code or a non-numeric code each stops the upgrade before SoftLic
    ' is created.
    If txtUpgradeCode.Text = "" Then
      MsgBox("Please enter the upgrade code !", MsgBoxStyle.Exclamation, _
                                           "PLC Logger message")
      Exit Sub
    End If

    If lblIDCode.Text = "" Then
      MsgBox("Failed to read the software ID code !" & vbCrLf & vbCrLf & _
       "Please contact Northwind Automation's technical support team for assistance.", _
          MsgBoxStyle.Exclamation, "PLC Logger message")
      Exit Sub
    End If

    If Not (IsNumeric(txtUpgradeCode.Text)) Then
      MsgBox("Incorrect software upgrade code !" & vbCrLf & vbCrLf & _
       "Please contact Northwind Automation's technical support team for assistance.", _
          MsgBoxStyle.Exclamation, "PLC Logger message")

      Exit Sub
    End If

    _SoftLic = New SoftLic

    ' CInt turns numeric text such as "12345" into 12345, and the decoded result is kept in
    ' LicType, which is not local to this method.
    LicType = _SoftLic.Decode_LicVersion(lblIDCode.Text, CInt(txtUpgradeCode.Text))

    If LicType = 1 Then
      ' A return of zero or less counts as failure and leaves the form open so the code can be
      ' retried.
      If _SoftLic.Create_LicFile(Application.StartupPath & "\PLCLic.licx", txtUpgradeCode.Text) <= 0 Then
        MsgBox("Failed to create the software upgrade profile !" & vbCrLf & vbCrLf & _
                   "Please contact Northwind Automation's technical support team for assistance.", _
                    MsgBoxStyle.Information, "PLC_Logger Logger message")
        Exit Sub
      Else
        txtUpgradeCode.Text = ""
        MsgBox("PLC Logger " & Application.ProductVersion.ToString & " has been upgraded to the Professional edition." & vbCrLf & _
         vbCrLf & "Thank you for your support !", MsgBoxStyle.Information, "PLC_Logger Logger message")
      End If
    Else
      MsgBox("Invalid software upgrade code !" & vbCrLf & vbCrLf & _
       "Please contact Northwind Automation's technical support team for assistance.", _
          MsgBoxStyle.Information, "PLC_Logger Logger message")
      Exit Sub
    End If

    _SoftLic = Nothing

    Me.Close()

  End Sub

  ''' <summary>
  ''' Each resize sets the size again from the group box and the bottom note label, so the form
  ''' keeps the size Load gave it.
  ''' </summary>
  Private Sub frmUpgrade_Resize(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles MyBase.Resize
    Me.Width = grpUpgradeBox.Width + 40
    Me.Height = lblNote2.Top + lblNote2.Height + 50

  End Sub

  Private Sub cmdEmailId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmailId.Click
    Dim mailURL As String

    ' %0A is an encoded line feed that breaks the body into lines, and the ID code appears between
    ' asterisks in both the subject and the body.
    mailURL = "mailto:support@northwind.example?subject=PLCLoger_upgcode : *" & mDiskNo & "_" & mMBSerial & _
      "*&cc=sales@northwind.example&body=Dear Northwind Automation team,%0A%0AI have attached the PLC Logger Lite version (" & _
      Application.ProductVersion.ToString & " - " & Application.ProductName.ToString & ") with software ID: *" & _
                                                    mDiskNo & "_" & mMBSerial & "* , please help me to generate the upgrade code." & _
                                                    "%0A%0A%0A%0A Regards, %0A%0A%0A <Your name , contact details>"

    OpenURL(mailURL)


  End Sub

End Class
