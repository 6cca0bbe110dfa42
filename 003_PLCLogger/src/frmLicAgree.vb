' Loads license.txt from the application's startup folder into txtLic when the form opens, and the
' close button just closes the form.
Imports System.IO

Public Class frmLicAgree
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub Show_License(ByVal filename As String)
        On Error GoTo Error1

        Dim LicText As StreamReader

        ' If the file is missing, a message is shown and the text box is left as it was.
        If File.Exists(filename) = False Then
            MsgBox("License agreement file can not be found !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        End If
        LicText = New StreamReader(filename)
        txtLic.Text = LicText.ReadToEnd
        LicText.Close()
        Exit Sub
Error1:
        MsgBox("Error occured while opening the license agreement file !", MsgBoxStyle.Exclamation, "PLC Logger error")
        Exit Sub
    End Sub

    Private Sub frmLicAgree_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The path is built by plain concatenation with a backslash separator.
        Show_License(Application.StartupPath + "\license.txt")
    End Sub
End Class
