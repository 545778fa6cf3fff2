Imports Fleet_Manage.DAL

''' <summary>
''' Rules of the DAL's Globals that need no database.
''' </summary>
Public Class GlobalsRulesTests

    <Fact>
    Public Sub AFM_IsValid_AcceptsCheckDigitAndRefusesOthers()
        ' 9*128 + 4*2 = 1160, 1160 Mod 11 = 5: the ninth digit must be 5.
        Assert.True(Globals.AFM_IsValid("090000045"))
        ' Any other ninth digit fails. Eight digits, or a letter among the nine, are also refused.
        Assert.False(Globals.AFM_IsValid("090000046"))
        Assert.False(Globals.AFM_IsValid("09000004"))
        Assert.False(Globals.AFM_IsValid("09000004A"))
    End Sub

    <Fact>
    Public Sub AFM_IsValid_RemainderTenGivesCheckDigitZero()
        ' 5*2 = 10 leaves remainder 10, for which the check digit is 0.
        Assert.True(Globals.AFM_IsValid("000000050"))
        ' Only 0 is accepted as the check digit for remainder 10, not 1.
        Assert.False(Globals.AFM_IsValid("000000051"))
    End Sub

    <Fact>
    Public Sub Constring_RoundTripHidesEachSecretPart()
        ' The timeout part stays readable while the database name and password are hidden, and
        ' decrypting gives back the exact original string.
        Dim plain As String = "Server=127.0.0.1,14330;Database=Fleet;User ID=sa;Password=p@ss;Connect Timeout=5"
        Dim hidden As String = Globals.Encrypt_Constring(plain)
        Assert.DoesNotContain("p@ss", hidden)
        Assert.DoesNotContain("Fleet", hidden)
        Assert.Contains("Connect Timeout=5", hidden)
        Assert.Equal(plain, Globals.Decrypt_Constring(hidden))
    End Sub

    <Fact>
    Public Sub DecryptText_LeavesPlainTextAsItIs()
        ' Text that was never encrypted comes back unchanged, so DecryptText can be given either
        ' form.
        Assert.Equal("admin", Globals.DecryptText("admin"))
        Assert.Equal("admin", Globals.DecryptText(Globals.EncryptText("admin")))
    End Sub

End Class
