''' <summary>
''' Exercises the add-in's licence handling from start to finish. Each test starts Word through
''' StartWord, which waits for the startup licence check, and then either reads the licence globals
''' or clicks the Lizenz button and walks the resulting modal dialogs with Run, one DialogStep per
''' expected dialog in order. Licence files are placed in the shared licence folder with
''' PlaceLicenseFile and removed on Dispose, so tests that expect no file depend on earlier
''' placements having been disposed. Request mails are checked by reading the window Outlook opens,
''' and the last test calls the file parser directly on malformed files.
''' </summary>
Public Class LicenseTests

    ''' <summary>
    ''' This is the same path that PlaceLicenseFile writes and its cleanup deletes, so the tests can
    ''' check whether the add-in kept, removed or renamed the file.
    ''' </summary>
    Private Shared ReadOnly LicenseFile As String = Path.Combine(LicenseFolder, "SELVEVIK_Lizenz.xml")

    ''' <summary>The text of the mail window that Outlook shows; the window is closed.</summary>
    Private Shared Function ShownMail() As String
        ' WindowWith takes the newest form holding a tboMail control, so the latest mail is read;
        ' Last throws if no such window is open.
        Dim Mail = WindowWith("tboMail")
        Dim Text = FindControl(Of TextBox)(Mail, "tboMail").Text
        ' Closing the window keeps this mail from being found again by a later WindowWith or
        ' OpenForms scan.
        Mail.Close()
        Return Text
    End Function

    <Fact>
    Public Sub Startup_WithoutLicenceFile_AsksTheRefusingServiceAndLeavesNotValid()
        ' Precondition: no licence file may be left over from another test, or startup would read
        ' it instead of asking the service.
        Assert.False(File.Exists(LicenseFile))

        ' StartWord returns only once pLicenseState has left 0, so the globals below hold the
        ' finished check's result.
        StartWord(MainDocument, DataSource)

        Assert.Equal(enLicenseState.NotValid, pLicenseState)
        ' The message is compared verbatim, placeholder sign included.
        Assert.Equal("Die Demo-Lizenz ist nur bis zum % gültig.", pLicenseErrorMessage)
        Assert.True(pIsUserLicense)
    End Sub

    <Fact>
    Public Sub Startup_WithLicenceFileOfAnInvalidCode_LeavesNotValid()
        ' The file is removed as soon as Using ends, right after startup, so the assertions below
        ' read what the startup check already stored in the globals.
        Using PlaceLicenseFile(InvalidLicense)
            StartWord(MainDocument, DataSource)
        End Using

        Assert.Equal(enLicenseState.NotValid, pLicenseState)
        Assert.Equal("Die Lizenz ist ungültig.", pLicenseErrorMessage)
        ' The licensee name is still taken from the file even though its code is rejected.
        Assert.Equal("Muster GmbH", pLicenseeName)
    End Sub

    <Fact>
    Public Sub Lizenz_ShowsTheOutlookAddressAsDemo_AndCtrlPAsksTheService()
        Dim Word = StartWord(MainDocument, DataSource)

        ' The steps must match in order: the user licence form, then the service check form it
        ' opens, then the user licence form again after that check closes.
        Run(Sub() Word.Host.Click("btnLizenz"),
            OnDialog(Of frmLizenzUser)(
                Sub(f)
                    Assert.Equal(OutlookAccount, f.tboEmailAddress.Text)
                    Assert.Equal("Demo-Lizenz", f.tboLizenznehmer.Text)
                    Assert.True(f.chkDemo.Checked)
                    Assert.False(f.chkGueltig.Checked)
                    ' Character 16 is the Ctrl+P control code; PressKey calls OnKeyPress directly,
                    ' so the form's key handling sees it without real keyboard input.
                    PressKey(f, ChrW(16))
                End Sub),
            OnDialog(Of frmCheckAzureFunction)(
                Sub(f)
                    ' Ready holds this step back until tboErgebnis has text, so these asserts run
                    ' on the service's answer rather than on a still-empty field.
                    Assert.Equal(OutlookAccount, f.tboEmailAddress.Text)
                    Assert.Equal("Die E-Mail-Adresse ist nicht registriert.", f.tboErgebnis.Text)
                    f.btnOK.PerformClick()
                End Sub, Ready:=Function(f) f.tboErgebnis.TextLength > 0),
            OnDialog(Of frmLizenzUser)(Sub(f) f.btnCancel.PerformClick()))

        ' Asking the service must not leave a mail window open; only the request paths below
        ' produce one.
        Assert.Empty(Application.OpenForms.Cast(Of Form).Where(Function(f) f.Controls.ContainsKey("tboMail")))
    End Sub

    <Fact>
    Public Sub Lizenz_Anfordern_ShowsTheRequestMail()
        Dim Word = StartWord(MainDocument, DataSource)

        ' Run also asserts that its single step ran, and the mail window left open by btnOrder is
        ' read afterwards through ShownMail.
        Run(Sub() Word.Host.Click("btnLizenz"), OnDialog(Of frmLizenzUser)(Sub(f) f.btnOrder.PerformClick()))

        ' The expected mail uses CRLF line ends and ends with the account set through
        ' OUTLOOK_ACCOUNT in StartWord, with no MAC line, unlike the hardware licence request.
        Assert.Equal("An: info@beispiel-software.example" & vbCrLf & "Betreff: Lizenzanforderung Serienbrief_PDF" & vbCrLf & vbCrLf &
                     "Bitte senden Sie mir eine Lizenz für Serienbrief_PDF." & vbCrLf & "E-Mail-Adresse: " & OutlookAccount, ShownMail())
    End Sub

    <Fact>
    Public Sub HardwareLicence_ShowsTheFileAsNotValid_RefusesToSave_AndAsksWithTheMacAddresses()
        Using PlaceLicenseFile(InvalidLicense)
            Dim Word = StartWord(MainDocument, DataSource)

            ' Character 8 (Ctrl+H) typed into the user licence form leads to the hardware licence
            ' form frmLizenz.
            Run(Sub() Word.Host.Click("btnLizenz"),
                OnDialog(Of frmLizenzUser)(Sub(f) PressKey(f, ChrW(8))),
                OnDialog(Of frmLizenz)(
                    Sub(f)
                        Assert.Equal("Muster GmbH", f.tboLizenznehmer.Text)
                        Assert.Equal("Musterstadt", f.tboOrt.Text)
                        Assert.Equal("0123456789ABCDEF", f.tboCode.Text)
                        Assert.False(f.chkGueltig.Checked)
                        ' Saving a file whose code fails validation must bring up the refusal
                        ' message box.
                        f.btnSave.PerformClick()
                    End Sub),
                OnMessageBox(Function(Text)
                                 Assert.Equal("Die Lizenz kann nicht gespeichert werden, weil" & vbNewLine & vbNewLine & "- der Lizenz-Code nicht gültig ist", Text)
                                 Return DialogResult.OK
                             End Function),
                OnDialog(Of frmLizenz)(Sub(f) f.btnOrder.PerformClick()))

            ' This is checked inside Using, before Dispose deletes the file, to show that the
            ' refused save left the content unchanged.
            Assert.Equal(InvalidLicense, File.ReadAllText(LicenseFile))
        End Using

        ' The mail window outlives the licence file's removal, so it is read after Using ends.
        Dim Mail = ShownMail()
        ' The MAC list comes from the same clsFunctions helper, joined with ", ", so the
        ' expectation fits any machine; the next assertion also requires at least one 12-digit hex
        ' address.
        Assert.EndsWith("E-Mail-Adresse: " & OutlookAccount & vbCrLf & "MAC-Adressen: " & String.Join(", ", clsFunctions.GetPhysicalMacAddresses()), Mail)
        Assert.Matches("MAC-Adressen: [0-9A-F]{12}", Mail)
    End Sub

    <Fact>
    Public Sub HardwareLicence_WithoutFile_RefusesToSaveTheDemo()
        Dim Word = StartWord(MainDocument, DataSource)

        Run(Sub() Word.Host.Click("btnLizenz"),
            OnDialog(Of frmLizenzUser)(Sub(f) PressKey(f, ChrW(8))),
            OnDialog(Of frmLizenz)(
                Sub(f)
                    Assert.Equal("Demo-Lizenz", f.tboLizenznehmer.Text)
                    Assert.True(f.chkDemo.Checked)
                    f.btnSave.PerformClick()
                End Sub),
            OnMessageBox(Function(Text)
                             Assert.Equal("Die Lizenz kann nicht gespeichert werden, weil" & vbNewLine & vbNewLine & "- es um eine Demo-Lizenz handelt", Text)
                             Return DialogResult.OK
                         End Function),
            OnDialog(Of frmLizenz)(Sub(f) f.btnCancel.PerformClick()))

        ' A refused save must not create a licence file where none existed.
        Assert.False(File.Exists(LicenseFile))
    End Sub

    <Fact>
    Public Sub HardwareLicence_CtrlURenamesTheLicenceFile_AndLoadsAnotherFile()
        ' The replacement file has the licence file's name but sits in its own temp folder, with
        ' licensee and place changed so that the reload can be told apart.
        Dim Other = Path.Combine(NewFolder(), "SELVEVIK_Lizenz.xml")
        File.WriteAllText(Other, InvalidLicense.Replace("Muster GmbH", "Beispiel AG").Replace("Musterstadt", "Beispielstadt"))

        Using PlaceLicenseFile(InvalidLicense)
            Dim Word = StartWord(MainDocument, DataSource)

            Run(Sub() Word.Host.Click("btnLizenz"),
                OnDialog(Of frmLizenzUser)(Sub(f) PressKey(f, ChrW(8))),
                OnDialog(Of frmLizenz)(Sub(f) PressKey(f, ChrW(21))),
                OnMessageBox(Function(Text)
                                 Assert.Equal("Möchten Sie die Lizenzdatei umbenennen?", Text)
                                 Return DialogResult.Yes
                             End Function),
                OnDialog(Of frmLizenz)(Sub(f) f.btnLoad.PerformClick()),
                OnDialog(Of Form)(
                    Sub(Dialog)
                        ' Mono's open file dialog: type the path, then open it.
                        Dim Field = Function(Name As String) GetType(FileDialog).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        ' The open file dialog is matched as any modal form that is not frmLizenz;
                        ' its controls are reached by reflection through the FileDialog ofdLicense
                        ' held by frmLizenz, using the private field names of Mono's
                        ' implementation.
                        Dim Loader = Application.OpenForms.OfType(Of frmLizenz).Single()
                        ' Typing the path into the name box and clicking the open button makes the
                        ' dialog accept that file.
                        CType(Field("fileNameComboBox").GetValue(Loader.ofdLicense), ComboBox).Text = Other
                        CType(Field("openSaveButton").GetValue(Loader.ofdLicense), Button).PerformClick()
                    End Sub, Ready:=Function(Dialog) Not TypeOf Dialog Is frmLizenz),
                OnDialog(Of frmLizenz)(
                    Sub(f)
                        ' Ready waits until the licensee no longer shows the old value, so these
                        ' checks run after the new file has been loaded.
                        Assert.Equal("Beispiel AG", f.tboLizenznehmer.Text)
                        Assert.Equal("Beispielstadt", f.tboOrt.Text)
                        Assert.False(f.chkGueltig.Checked)
                        Assert.True(f.chkDemo.Checked)
                        f.btnCancel.PerformClick()
                    End Sub, Ready:=Function(f) f.tboLizenznehmer.Text <> "Muster GmbH"))

            ' After the rename, the original path is empty and a _Save copy holds the original
            ' content.
            Assert.False(File.Exists(LicenseFile))
            Assert.Equal(InvalidLicense, File.ReadAllText(LicenseFile.Replace(".xml", "_Save.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub GetLicenseInformation2_OnAFileWithoutLicenseeOrCode_Throws()
        ' There are two malformed variants, one without the Lizenznehmer element and one without
        ' Lizenzcode, and each must give the same structure error.
        For Each Content In {InvalidLicense.Replace("<Lizenznehmer>Muster GmbH</Lizenznehmer>", ""),
                             InvalidLicense.Replace("<Lizenzcode id=""001122334455"">0123456789ABCDEF</Lizenzcode>", "")}
            Dim Broken = Path.Combine(NewFolder(), "SELVEVIK_Lizenz.xml")
            File.WriteAllText(Broken, Content)
            ' The parser is called directly on a clsCheckLicense pointed at the temp file, which
            ' bypasses Word and the shared licence folder.
            Dim Check As New clsCheckLicense With {.LicenseFile = Broken}

            ' Assert.Throws accepts only the exact type Exception, not a subclass, so this also
            ' pins the thrown type.
            Assert.Equal("Die Lizenzdatei hat nicht die erwartete Struktur.", Assert.Throws(Of Exception)(Sub() Check.GetLicenseInformation2()).Message)
        Next
    End Sub

End Class
