''' <summary>
''' A settings dialog that fills its font family, font size, tab size and security controls from the
''' shared Properties object on load, then exposes query methods that the caller reads after the
''' dialog closes with OK. When a password hash is already stored, both password boxes show the
''' NULL_PWD marker text. Clicking the first box clears that marker. The query methods and the OK
''' handler compare the box text against the marker to tell a newly typed password from the stored
''' one.
''' </summary>
Public Class JournalSetting
    ''' <summary>
    ''' The text put in both password boxes when a hash is stored. An exact match means the password
    ''' is unchanged.
    ''' </summary>
    Const NULL_PWD As String = "______"
    ' Derived from System.Windows.Forms.Form'
    Private props As Properties
    ''' <summary>
    ''' Keeps the caller's Properties reference. The Load handler and getPassword read through it,
    ''' so it must be set before the form loads.
    ''' </summary>
    Public Sub New(ByRef props As Properties)

        ' This call is required by the Windows Forms designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.props = props
    End Sub
    Private Sub JournalSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fontFamily As Drawing.FontFamily
        Dim item As Integer
        Dim val As Object
        For Each fontFamily In System.Drawing.FontFamily.Families
            item = FontFamilies.Items.Add(fontFamily.Name)
            val = props.getProperty("fontfamily")
            If Not IsNothing(val) Then
                ' Matches only when the stored value is a string with the same text. If several
                ' families match, the last one checked stays selected.
                If fontFamily.Name.Equals(val) Then
                    FontFamilies.SelectedIndex = item
                End If
            End If
        Next
        Dim fontSizeValue As String = props.getProperty("fontsize")
        If Not IsNothing(fontSizeValue) Then
            FontSize.SelectedItem = fontSizeValue
        End If

        Dim tabSizeValue As String = props.getProperty("tabsize")
        If Not IsNothing(tabSizeValue) Then
            TabSize.SelectedItem = tabSizeValue
        End If
        ' Falls back to the first font when nothing is stored or the stored name matched no
        ' installed family.
        If (FontFamilies.SelectedIndex < 0) Then
            FontFamilies.SelectedIndex = 0
        End If

        ' Tab size and font size fall back to fixed positions in their item lists when the stored
        ' value is missing or is not one of the items.
        If TabSize.SelectedIndex < 0 Then
            TabSize.SelectedIndex = 2
        End If
        If FontSize.SelectedIndex < 0 Then
            FontSize.SelectedIndex = 3
        End If

        Dim val2 As Object

        val2 = props.getProperty("security")
        If Not IsNothing(val2) Then
            ' Security settings load only when "security" is "enabled". The checkbox is then
            ' disabled, so security cannot be switched off from this dialog.
            If val2.Equals("enabled") Then
                JournalSecurityEnable.Checked = True
                JournalSecurityEnable.Enabled = False
                val2 = props.getProperty("passwordhash")
                If Not IsNothing(val2) Then
                    Password.Text = NULL_PWD
                    retypePassword.Text = NULL_PWD
                    ' Encryption that is already on is shown checked and locked. Otherwise it
                    ' stays open for the user to opt in, which isNewlyEanbledDataEnc reports.
                    If "enabled".Equals(props.getProperty("dataencryption")) Then
                        DataEncEnable.Checked = True
                        DataEncEnable.Enabled = False
                    Else
                        DataEncEnable.Enabled = True
                        DataEncEnable.Checked = False
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub TabletSecurityEanble_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles JournalSecurityEnable.CheckedChanged
        If JournalSecurityEnable.Checked Then
            Password.Enabled = True
            retypePassword.Enabled = True
        Else
            Password.Enabled = False
            retypePassword.Enabled = False
        End If
    End Sub

    Private Sub SecureScreenEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecureScreenEnable.CheckedChanged
        If SecureScreenEnable.Checked Then
            ' The tablet-password option is offered only if the password box is enabled and
            ' non-empty when this box is ticked.
            If (Password.Enabled And Password.Text.Length > 0) Then
                UseTabletPwd.Enabled = True
            Else
                UseTabletPwd.Enabled = False
            End If
            UseWindowsPwd.Enabled = True
        Else
            UseTabletPwd.Enabled = False
            UseWindowsPwd.Enabled = False
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' The retype is compared only for a newly typed password. An empty box or the marker text
        ' goes straight to OK.
        If (Password.Text.Length > 0 And (Not NULL_PWD.Equals(Password.Text))) Then
            If Not (Password.Text.Equals(retypePassword.Text)) Then
                MessageBox.Show("Password and re-typed password not match")
                Return
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Public Function isSecurityEnabled() As Boolean
        Return JournalSecurityEnable.Checked
    End Function

    Public Function isPasswordSet() As Boolean
        ' The marker text counts as set, so a stored hash makes this true.
        Dim text As String = Password.Text.Trim
        Return text.Length > 0
    End Function
    Public Function isPasswordModified() As Boolean
        Return Not (NULL_PWD.Equals(Password.Text.Trim))
    End Function
    Public Function isNewlyEanbledDataEnc() As Boolean
        ' True only when encryption was not already on, so the box stayed editable, and the user
        ' ticked it.
        Return (DataEncEnable.Enabled = True And DataEncEnable.Checked = True)
    End Function
    Public Function getPassword() As String
        If (isPasswordModified() = True) Then
            Return Password.Text.Trim
        End If
        ' An unchanged password returns the stored "passwordtext" property, which may be Nothing.
        Return props.getProperty("passwordtext")

    End Function


    Private Sub Password_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Password.Click
        ' Clearing both boxes together makes a new password and its retype start empty.
        If (NULL_PWD.Equals(Password.Text)) Then
            Password.Text = ""
            retypePassword.Text = ""
        End If
    End Sub

    Private Sub Password_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Password.TextChanged
        ' A password edit unlocks a disabled, unticked encryption box so the user can opt in.
        If (DataEncEnable.Enabled = False And DataEncEnable.Checked = False) Then
            DataEncEnable.Enabled = True
        End If

    End Sub
End Class
