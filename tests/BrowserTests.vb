Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

''' <summary>
''' The page's client script in headless Chromium (Debian's chromium and chromium-driver).
''' </summary>
Public Class BrowserTests

    <Fact>
    Public Sub PickerRegisterMatchesPickAndClose()
        ' The test expects Chromium and its driver under /usr/bin, headless, with background
        ' traffic turned off.
        Dim options As New ChromeOptions() With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--disable-component-update", "--disable-sync", "--no-first-run")
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(15))
            ' Postbacks replace page elements, so an element found before one can go stale; the
            ' waits retry instead of failing.
            wait.IgnoreExceptionTypes(GetType(StaleElementReferenceException))
            ' A fresh name keeps this run apart from rows left by earlier runs, because the
            ' duplicate check and Site.Stored both match on the name.
            Dim name = "Test " & Guid.NewGuid().ToString("N").Substring(0, 12)
            driver.Navigate().GoToUrl("http://127.0.0.1:8080/SignIn.aspx?HoCode=TEST&ReturnUrl=/Theatre/TheatreNewPatientRegistration.aspx")
            Dim fill = Sub()
                           ' Picking MASTER must set the gender to M by itself.
                           driver.FindElement(By.XPath("//select[@id='cmbtitle']/option[text()='MASTER']")).Click()
                           Assert.Equal("M", driver.FindElement(By.Id("cmbGender")).GetAttribute("value"))
                           driver.FindElement(By.Id("txtFirstName")).SendKeys(name)
                           driver.FindElement(By.Id("txtDOB")).Click()
                           ' The birth date is picked through the jQuery UI datepicker: year 1990,
                           ' month Mar, day 5.
                           wait.Until(Function(d) d.FindElement(By.XPath("//select[@class='ui-datepicker-year']/option[text()='1990']"))).Click()
                           driver.FindElement(By.XPath("//select[@class='ui-datepicker-month']/option[text()='Mar']")).Click()
                           driver.FindElement(By.XPath("//table[@class='ui-datepicker-calendar']//a[text()='5']")).Click()
                           driver.FindElement(By.Id("txtAdd1")).SendKeys("12 Main Road")
                       End Sub
            Dim value = Function(id As String) driver.FindElement(By.Id(id)).GetAttribute("value")

            fill()
            ' This counts whole months since 5 March 1990, taking one off while the 5th of the
            ' month is not yet reached. On day 4 of month 6, 36 years on, it gives 36*12 + 6 - 3 -
            ' 1 = 434: 36 years, 2 months, with the days counted from the 5th of month 5.
            Dim months = (Today.Year - 1990) * 12 + Today.Month - 3 - If(Today.Day < 5, 1, 0)
            Assert.Equal({"05/03/1990", CStr(months \ 12), CStr(months Mod 12), CStr((Today - New Date(1990, 3, 5).AddMonths(months)).Days)},
                         {value("txtDOB"), value("txtAgeYears"), value("txtAgeMonths"), value("txtAgeDays")})
            driver.FindElement(By.Id("btnRegister")).Click()
            ' The patient number appears only after the save returns, so the test waits for it
            ' before checking the message.
            wait.Until(Function(d) d.FindElement(By.Id("spnPatNo")).Text.StartsWith("Patient No: "))
            Assert.Equal("Data saved successfully", driver.FindElement(By.Id("divMessage")).Text)
            Assert.False(driver.FindElement(By.Id("btnRegister")).Enabled)

            ' On the first pass the same name and birth date give one match, and Continue saves a
            ' second row. On the second pass two matches are listed and the popup is left open.
            For Each matches In {1, 2}
                driver.Navigate().Refresh()
                fill()
                ' Alt+S typed in the address box must start the registration just as the button
                ' does.
                driver.FindElement(By.Id("txtAdd1")).SendKeys(Keys.Alt & "s")
                wait.Until(Function(d) d.FindElement(By.Id("btnContinueReg")).Displayed)
                Assert.Equal(matches, driver.FindElements(By.CssSelector("input.chksel")).Count)
                If matches = 2 Then Exit For
                driver.FindElement(By.Id("btnContinueReg")).Click()
                wait.Until(Function(d) d.FindElement(By.Id("divMessage")).Text = "Data saved successfully")
            Next
            Dim boxes = driver.FindElements(By.CssSelector("input.chksel"))
            ' The boxes act as a single choice: ticking the second one clears the first.
            boxes(0).Click()
            boxes(1).Click()
            Assert.False(boxes(0).Selected)
            ' The second row's hidden patient number must be copied into hidPatNo.
            Assert.Equal(driver.FindElements(By.CssSelector("#divpopup input[type=hidden]"))(1).GetAttribute("value"), value("hidPatNo"))
            driver.FindElement(By.Id("btnContinueReg")).Click()
            wait.Until(Function(d) d.FindElement(By.Id("divMessage")).Text = "Data saved successfully")
            ' Three rows: the first Register, the first Continue and this one.
            Assert.Equal(3, Site.Stored(name).Count)

            Dim main = driver.CurrentWindowHandle
            ' The page opens in a second window, and btnRegClose must close it, leaving only the
            ' main window.
            driver.ExecuteScript("window.open('/Theatre/TheatreNewPatientRegistration.aspx')")
            driver.SwitchTo().Window(driver.WindowHandles.Single(Function(h) h <> main))
            wait.Until(Function(d) d.FindElement(By.Id("btnRegClose"))).Click()
            wait.Until(Function(d) d.WindowHandles.Count = 1)
        End Using
    End Sub
End Class
