''' <summary>The library's encryption, licence and log helpers.</summary>
Public Class LibraryTests
    <Fact>
    Public Sub Encryption_RoundTripsOnlyWithTheSameKey()
        ' The apostrophe checks that quote characters survive the round trip; decrypting with
        ' another key throws.
        Dim secret As String = New clsEncryption("key").EncryptData("pa'ss")
        Assert.NotEqual("pa'ss", secret)
        Assert.Equal("pa'ss", New clsEncryption("key").DecryptData(secret))
        Assert.ThrowsAny(Of Exception)(Function() New clsEncryption("other").DecryptData(secret))
    End Sub

    <Fact>
    Public Sub LicenseManager_DecodesWhatTheSameKeywordEncoded()
        ' The encoder here is built with another keyword, yet decoding works with "word", so only
        ' the keyword passed to EncodeLicenseKey has to match the decoder's constructor keyword.
        Dim code As String = New clsLicenseManager("a", "").EncodeLicenseKey("5#31.12.2099", "word")
        Assert.Equal("5#31.12.2099", New clsLicenseManager("word", "").DecodeLicenseKey(code))
        Assert.ThrowsAny(Of Exception)(Function() New clsLicenseManager("other", "").DecodeLicenseKey(code))
    End Sub

    <Fact>
    Public Sub License_ExpiresAfterItsLastDay()
        ' A licence whose last day is today is still valid; one that ended yesterday has expired.
        Assert.False(New clsLicense("m", Date.Today, "", "").IsExpired)
        Assert.True(New clsLicense("m", Date.Today.AddDays(-1), "", "").IsExpired)
    End Sub

    <Fact>
    Public Sub Logger_CollectsMessagesWithAttentionMarks()
        clsLogger.LOGG_MSG = ""
        ' Passing False writes the bare line; the default wraps the text as "#ATTENTION# (...):
        ' text".
        clsLogger.Add("plain", False)
        clsLogger.Add("error")
        Dim lines = clsLogger.LOGG_MSG.Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("plain", lines(0))
        Assert.StartsWith("#ATTENTION# (", lines(1))
        Assert.EndsWith("): error", lines(1))
    End Sub
End Class
