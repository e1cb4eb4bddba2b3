''' <summary>
''' Chooses the lookup service and its login. Save writes LookupNum, LookupType and that service's
''' Username and Password, sets the Common globals and SetupSaved; Cancel closes without saving.
''' </summary>
Public Class Setup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The three arrays and the combo's items line up by index: entry i of cboService saves number
    ''' LookupNums(i) and type LookupTypes(i), so number 2 is never written, and any reorder must
    ''' change all three together.
    ''' </summary>
    Private ReadOnly LookupNums() As Short = {0, 1, 3}
    Private ReadOnly LookupTypes() As String = {"QRZHttp", "QRZXML", "HamQTH"}

    Friend WithEvents cboService As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 12), .Width = 180}
    Friend WithEvents txtUsername As New TextBox With {.Location = New Point(100, 42), .Width = 180}
    Friend WithEvents txtPassword As New TextBox With {.Location = New Point(100, 72), .Width = 180, .PasswordChar = "*"c}
    Friend WithEvents btnSave As New Button With {.Text = "Save", .Location = New Point(124, 108)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(205, 108)}

    Public Sub New()
        Text = "Setup"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(295, 145)
        cboService.Items.AddRange({"QRZ web page", "QRZ XML", "HamQTH XML"})
        Controls.AddRange({New Label With {.Text = "Service:", .Location = New Point(10, 15), .AutoSize = True},
                           New Label With {.Text = "Username:", .Location = New Point(10, 45), .AutoSize = True},
                           New Label With {.Text = "Password:", .Location = New Point(10, 75), .AutoSize = True},
                           cboService, txtUsername, txtPassword, btnSave, btnCancel})
        AcceptButton = btnSave
        CancelButton = btnCancel
    End Sub

    Private Sub Setup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupSaved = False
        ' A stored number that is not in LookupNums gives IndexOf -1, which Math.Max turns into 0,
        ' so a saved "2", for example, opens on "QRZ web page".
        Dim index As Integer = Array.IndexOf(LookupNums, CShort(GetSettings("LookupNum", "0")))
        ' Setting the index raises SelectedIndexChanged, which fills the two boxes with the login
        ' saved for that service, so no separate loading step is needed.
        cboService.SelectedIndex = Math.Max(index, 0)
    End Sub

    Private Sub cboService_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboService.SelectedIndexChanged
        ' Logins are kept under keys ending in the service number, such as Username3 and Password3
        ' for HamQTH, so each service keeps its own, and switching services replaces any unsaved
        ' text in the boxes.
        Dim num As Short = LookupNums(cboService.SelectedIndex)
        txtUsername.Text = GetSettings("Username" & num, "")
        txtPassword.Text = GetSettings("Password" & num, "")
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        LookupNum = LookupNums(cboService.SelectedIndex)
        LookupType = LookupTypes(cboService.SelectedIndex)
        ' Only the username is trimmed; the password is saved exactly as typed, spaces included.
        Username = Trim(txtUsername.Text)
        Password = txtPassword.Text
        SaveSettings("LookupNum", CStr(LookupNum))
        SaveSettings("LookupType", LookupType)
        SaveSettings("Username" & LookupNum, Username)
        SaveSettings("Password" & LookupNum, Password)
        ' Setup_Load sets SetupSaved back to False, so closing by Cancel or by the window's close
        ' box leaves it False.
        SetupSaved = True
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
