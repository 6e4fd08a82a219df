' The page's client scripts in headless Chromium, against the page started by start.sh.

Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

''' <summary>
''' Drives the page in headless Chromium to check its client scripts. Typing a bag number and
''' leaving the field must fill the visible rack name and the hidden rack id without showing the
''' load message. An unknown blood group must then raise a warning alert on search. The URL comes
''' from the PageTests constant, so both classes test the same page.
''' </summary>
Public Class BrowserTests

    <Fact>
    Public Sub BagNoFillsItsRackAndUnknownBloodGroupWarns()
        Dim objOptions As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        objOptions.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
                                "--disable-component-update", "--disable-sync")
        Using objDriver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), objOptions)
            objDriver.Navigate().GoToUrl(PageTests.PageUrl)
            objDriver.FindElement(By.Id("txtBagNo")).SendKeys("B002" & Keys.Tab)
            Assert.Equal("Rack-B", objDriver.FindElement(By.Id("txtRackName")).GetAttribute("value"))
            Assert.Equal("R2", objDriver.FindElement(By.Id("hdnRackName")).GetAttribute("value"))
            Assert.False(objDriver.FindElement(By.Id("divLoadMessage")).Displayed)

            objDriver.FindElement(By.Id("txtBloodGroup")).SendKeys("XY")
            objDriver.FindElement(By.Id("btnSearch")).Click()
            ' Until keeps polling while ExpectedAlert returns Nothing, so an alert raised only
            ' after the search round trip is still caught; past 20 seconds the wait throws.
            Dim objAlert As IAlert = New WebDriverWait(objDriver, TimeSpan.FromSeconds(20)).Until(Function(d) ExpectedAlert(d))
            Assert.Equal("Warning" & vbLf & vbLf & "Invalid Blood Group", objAlert.Text)
        End Using
    End Sub

    Private Function ExpectedAlert(ByVal objDriver As IWebDriver) As IAlert
        Try
            Return objDriver.SwitchTo().Alert()
        Catch ex As NoAlertPresentException
            Return Nothing
        End Try
    End Function
End Class
