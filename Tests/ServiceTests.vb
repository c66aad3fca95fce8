''' <summary>SmsUnlockWebService.Service, against the unlock service stand-in.</summary>
Public Class ServiceTests

    <Fact>
    Public Sub OperationsSendTheirRequestsAndReturnTheAnswers()
        ' Each operation calls the service at the proxy's Url, and the test asserts the exact text
        ' the service sends back.
        Dim objService As New MIRARIA.SmsUnlockWebService.Service
        Assert.Equal("Error: No unlock code is given here for product TST1 and box code TST1-2222.", _
                     objService.GetUnlockCode("TST1", "TST1-2222", "0000-1111", "user@mail.example", True))
        Assert.Equal("Error: The unlock service refuses the test here.", objService.Test())
        Dim sText As String = "shown"
        Dim sLink As String = "link"
        Assert.Equal("Error: No version information is given here for product TST1 2.5.", objService.IsProductCurrent("TST1", 2, 5, sText, sLink))
        ' sText and sLink are passed by reference, and this answer leaves them unchanged.
        Assert.Equal({"shown", "link"}, {sText, sLink})
        Assert.Equal("Error: No box code is given here for order 42.", objService.GetBoxCode("42", "code"))
        ' EndGetBoxCode waits for the request that BeginGetBoxCode started and returns the same
        ' kind of text as the synchronous GetBoxCode call.
        Dim objAsync As IAsyncResult = objService.BeginGetBoxCode("43", "code", Nothing, Nothing)
        Assert.Equal("Error: No box code is given here for order 43.", objService.EndGetBoxCode(objAsync))
    End Sub

End Class
