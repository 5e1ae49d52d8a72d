''' <summary>
''' Jobs 14, 15 and 16: journal settings, login and encrypted tablets.
''' </summary>
Public Class SecurityTests

    ''' <summary>
    ''' View > Journal Settings: security on with password (typed again as retyped, when given),
    ''' data encryption on, tab size 6.
    ''' </summary>
    Private Sub settings(ByVal form As worksForm, ByVal password As String, Optional ByVal retyped As String = Nothing,
                         Optional ByVal messages As List(Of String) = Nothing)
        ' The answer is registered before the menu click at the end because the dialog is modal:
        ' the click does not return until the dialog closes, and meanwhile the 50 ms polling timer
        ' on the same message loop fills the dialog in and presses OK.
        Ui.whenShown(Of JournalSetting)(Sub(d)
                                            d.JournalSecurityEnable.Checked = True
                                            d.Password.Text = password
                                            ' A Nothing retyped copies the password, so only a
                                            ' caller that passes its own retype, as "pw2" against
                                            ' "pw1", reaches the mismatch path.
                                            d.retypePassword.Text = If(retyped, password)
                                            ' The encryption box is ticked only when the dialog
                                            ' has it enabled, and is left alone otherwise.
                                            If d.DataEncEnable.Enabled Then
                                                d.DataEncEnable.Checked = True
                                            End If
                                            d.TabSize.SelectedItem = "6"
                                            d.FontSize.SelectedItem = "14"
                                            ' The message handler must exist before OK is pressed,
                                            ' since the message box that OK may open is also
                                            ' modal; each handler answers one box only.
                                            If messages IsNot Nothing Then
                                                Ui.whenMessage(messages)
                                            End If
                                            d.OK_Button.PerformClick()
                                            ' After a mismatch the dialog is expected to stay
                                            ' open, so the retype is set to the password and OK is
                                            ' pressed again, and the settings kept are those of
                                            ' the password; the hash check for pw1 relies on this.
                                            If retyped IsNot Nothing Then
                                                d.retypePassword.Text = password
                                                d.OK_Button.PerformClick()
                                            End If
                                        End Sub)
        form.JournalSettingsToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub settingsAreKeptInJournalPropAndTheKeyFileIsWritten()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   Dim messages As New List(Of String)
                   ' One mismatching retype and then the corrected one give exactly one message.
                   settings(form, "pw1", "pw2", messages)
                   Assert.Equal(New String() {"Password and re-typed password not match"}, messages)

                   Dim props As New Properties(path, "journal.prop")
                   props.load()
                   Assert.Equal("enabled", props.getProperty("security"))
                   Assert.Equal("enabled", props.getProperty("dataencryption"))
                   ' Only the hash of pw1 is stored, and no passwordtext key may hold the plain
                   ' password.
                   Assert.Equal(Global.journal.security.SecurityUtil.hash("pw1"), props.getProperty("passwordhash"))
                   Assert.Null(props.getProperty("passwordtext"))
                   Assert.Equal("6", props.getProperty("tabsize"))
                   Assert.Equal("14", props.getProperty("fontsize"))
                   Assert.True(IO.File.Exists(IO.Path.Combine(path, "key.dat")))

                   ' The tab size is the bullet indent of a new tablet's box.
                   newTablet(form, "Work", "Calendar Tablet")
                   Assert.Equal(6, box(form).BulletIndent)
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub aWrongPasswordOpensNothingAndTheRightOneOpensTheJournal()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   ' Text typed before security is turned on must still read back after a
                   ' successful login.
                   type(form, "private")
                   settings(form, "pw1")
                   closeJournal(form)

                   Dim messages As New List(Of String)
                   ' There are two failed attempts: one through openFrom, and a second through the
                   ' File menu entry whose text is the journal path, with a fresh message handler
                   ' registered before that click.
                   openFrom(form, path, "wrong", messages)
                   login("wrong")
                   Ui.whenMessage(messages)
                   form.FileToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.Equals(path)).PerformClick()
                   Ui.settle()
                   Assert.Equal(New String() {"User authentication failed.", "User authentication failed."}, messages)
                   ' Save stays disabled, which shows that neither attempt opened the journal.
                   Assert.False(form.SaveToolStripMenuItem.Enabled)

                   openFrom(form, path, "pw1")
                   Assert.True(form.SaveToolStripMenuItem.Enabled)
                   Assert.Equal("private", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

    <Fact>
    Public Sub anEncryptedTabletIsStoredEncryptedAndReadBackAlsoAfterAPasswordChange()
        Ui.run(Sub()
                   Dim form As worksForm = shownForm()
                   Dim path As String = Ui.newFolder()
                   newJournal(form, path)
                   settings(form, "pw1")
                   newTablet(form, "Vault", "Calendar Tablet", secure:=True)
                   Dim vault As String = tabletId(form, "Vault")
                   ' The secure tablet's tab carries image 0.
                   Assert.Equal(0, form.tabCtl.TabPages(vault).ImageIndex)
                   type(form, "hidden words")
                   save(form)
                   ' The raw bytes are read as ASCII so that plain words, or an rtf control word
                   ' left unencrypted, would show up in the checks below.
                   Dim stored As String = Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(IO.Path.Combine(path, vault & ".wjf")))
                   Assert.DoesNotContain("hidden words", stored)
                   Assert.DoesNotContain("rtf", stored)
                   closeJournal(form)

                   openFrom(form, path, "pw1")
                   showTab(form, vault)
                   Assert.Equal("hidden words", box(form).Text.TrimEnd())
                   ' The password changes from pw1 to pw2 while the journal is open, and reopening
                   ' with pw2 must still decrypt the tablet saved under pw1.
                   settings(form, "pw2")
                   closeJournal(form)

                   openFrom(form, path, "pw2")
                   showTab(form, vault)
                   Assert.Equal("hidden words", box(form).Text.TrimEnd())
                   closeJournal(form)
               End Sub)
    End Sub

End Class
