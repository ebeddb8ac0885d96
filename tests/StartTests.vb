Imports LANDADOR

Public Class StartTests

    <Fact>
    Public Sub ShowingTheMainWindowOpensTheControlPanelInsideIt()
        Using main As frmMain = ShowMain()
            Assert.Equal("Nutrient Management Spear Program Nutrient Mass Balance Calculator", main.Text)
            Assert.NotNull(main.frmControlPanel)
            ' The control panel is created by showing the main window and is parented to it as an
            ' MDI child. It is already visible when ShowMain returns.
            Assert.Same(main, main.frmControlPanel.MdiParent)
            Assert.Contains(main.frmControlPanel, main.MdiChildren)
            Assert.True(main.frmControlPanel.Visible)
            ' A freshly shown window has had no edits, so the panel must report no changes.
            Assert.False(main.frmControlPanel.HasAnythingChanged)
        End Using
    End Sub

    <Fact>
    Public Sub FileNamesAllowOnlyLettersDigitsCommaPeriodUnderscoreAndDash()
        ' This name uses every allowed punctuation mark: underscore, dash, comma and period. A
        ' slash, a question mark or an empty name is refused.
        Assert.True(ModGlobals.IsValidFileName("Hill_Top-Farm,No.2", False))
        Assert.False(ModGlobals.IsValidFileName("Hill/Top", False))
        Assert.False(ModGlobals.IsValidFileName("Farm?", False))
        Assert.False(ModGlobals.IsValidFileName("", False))
    End Sub

    <Fact>
    Public Sub PhoneNumbersNeedTenDigitsInACommonLayout()
        ' Parentheses, dots, spaces and a leading 1 are all accepted around ten digits. Seven
        ' digits, eleven digits after the area code, or letters are refused.
        Assert.True(ModGlobals.isValidPhoneNumber("(607) 555-1234"))
        Assert.True(ModGlobals.isValidPhoneNumber("607.555.1234"))
        Assert.True(ModGlobals.isValidPhoneNumber("1 607 555 1234"))
        Assert.False(ModGlobals.isValidPhoneNumber("555-1234"))
        Assert.False(ModGlobals.isValidPhoneNumber("607-555-12345"))
        Assert.False(ModGlobals.isValidPhoneNumber("call me"))
    End Sub

    <Fact>
    Public Sub EmailAddressesNeedANameAndADomain()
        ' A dash in the domain is accepted. A domain without a dot, an empty name, or a space in
        ' the name is refused.
        Assert.True(ModGlobals.IsValidEmail("j.smith@farm-mail.org"))
        Assert.False(ModGlobals.IsValidEmail("j.smith@farm"))
        Assert.False(ModGlobals.IsValidEmail("@farm.org"))
        Assert.False(ModGlobals.IsValidEmail("j smith@farm.org"))
    End Sub

End Class
