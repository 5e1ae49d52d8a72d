' Checks a typed password against the hash passed to the constructor. OK reads and clears the text
' box, hashes the text, stores the match result and the plain text, then closes. Read both
' afterwards through isAuthenticated and getPassword; Cancel alone leaves them False and Nothing.
Imports journal.security
Public Class LoginForm
    Private hash As String
    Private authenticated As Boolean
    Private passwordtext As String

    Public Sub New(ByVal hash As String)
        InitializeComponent()
        Me.hash = hash
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.passwordtext = Me.PasswordTextBox.Text
        Me.PasswordTextBox.Clear()
        ' Plain string equality, case-sensitive, so the stored hash must match SecurityUtil.hash
        ' output exactly.
        Me.authenticated = SecurityUtil.hash(Me.passwordtext).Equals(Me.hash)
        Me.Close()
    End Sub

    Public Function isAuthenticated() As Boolean
        isAuthenticated = Me.authenticated
    End Function

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Public Function getPassword() As String
        getPassword = Me.passwordtext
    End Function
End Class
