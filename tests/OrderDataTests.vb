Public Class OrderDataTests

    <Fact>
    Public Sub MailAddressesAreCheckedBeforeTheyAreUsed()
        For Each gut In {"max.mustermann@example.de", " a+b@sub.example.com ", "jürgen@müller.de"}
            Assert.True(ZalleNor.RegexUtilities.IsValidEmail(gut), gut)
        Next
        For Each schlecht In {Nothing, "", "max@", "@example.de", "max@example", "max mustermann@example.de", "a@b.de; c@d.de", "max..m@example.de"}
            Assert.False(ZalleNor.RegexUtilities.IsValidEmail(schlecht), schlecht)
        Next
    End Sub

    <Fact>
    Public Sub BatchEntryIsSplitIntoItsPartsAndBuiltAgain()
        Dim gelesen As New IPluginLP.item With {.ChargeneintragSet = "A7|250101|L1"}
        Assert.Equal({"A7", "250101", "L1"}, {gelesen.charge, gelesen.Datum, gelesen.Lagerort})
        Assert.Equal("A7|250101|L1", gelesen.ChargeneintragGet)

        Dim gescannt As New IPluginLP.item With {.charge = "A7", .Lagerort = "L1"}
        Assert.True(gescannt.ChargeneintragCheck)
        Assert.Equal("A7||L1", gescannt.ChargeneintragGet)
        Assert.Equal("A7|%|L1", gescannt.ChargeneintragLike)
        gescannt.Lagerort = ""
        Assert.Equal("A7", gescannt.ChargeneintragGet)
        Assert.Equal("A7%", gescannt.ChargeneintragLike)

        Dim ohneCharge As New IPluginLP.item With {.Datum = "250101"}
        Assert.False(ohneCharge.ChargeneintragCheck)
        Assert.Equal("", ohneCharge.ChargeneintragGet)

        ' A part the profile requires (here the date) must be given.
        IPluginLP.item.ChargenPruefung(1) = True
        Try
            Assert.False(gescannt.ChargeneintragCheck)
            Assert.True(gelesen.ChargeneintragCheck)
        Finally
            IPluginLP.item.ChargenPruefung(1) = False
        End Try
    End Sub

End Class
