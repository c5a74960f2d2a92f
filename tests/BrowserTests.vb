Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

''' <summary>The page as a person uses it, in headless Chromium: the page's script joins the controls to the server.</summary>
Public Class BrowserTests
    <Fact>
    Public Sub EnterShowsPatient_SaveStoresRequisition()
        ' Needs the site running at Site.BaseUrl, and Chromium with chromedriver under /usr/bin.
        Dim ptno = NewPatient()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-dev-shm-usage", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync", "--no-first-run")
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(20))
            wait.IgnoreExceptionTypes(GetType(StaleElementReferenceException)) ' the UpdatePanel replaces its content
            driver.Navigate().GoToUrl(Site.BaseUrl & "/NS/NSChartRequistion.aspx")
            driver.FindElement(By.Id("txtUserCode")).SendKeys("NURSE1")
            driver.FindElement(By.Id("txtPassword")).SendKeys("nurse1")
            ' The first request has no session, so it goes to sign-in and comes back through
            ' ReturnUrl; txtPatientID appears only after that.
            driver.FindElement(By.Id("btnLogin")).Click()
            Dim patientId = wait.Until(Function(d) d.FindElement(By.Id("txtPatientID")))
            ' The shown date has seconds and AM/PM, for example 15/12/2026 10:30:00 AM.
            Assert.Matches("^\d\d/\d\d/\d{4} \d\d:\d\d:\d\d [AP]M$", driver.FindElement(By.Id("txtDate")).GetAttribute("value"))

            ' Enter in the ID field, not a button click, makes the page's script run the lookup.
            patientId.SendKeys(ptno & Keys.Enter)
            wait.Until(Function(d) d.FindElement(By.Id("lblPatname")).Text = "Mr.TEST PATIENT")
            driver.FindElement(By.Id("txtDescription")).SendKeys("Outpatient review")
            driver.FindElement(By.Id("btSave")).Click()
            wait.Until(Function(d) d.FindElement(By.Id("divMessage")).Text = "Data saved successfully")
            ' Reads the stored description from the database; the fresh patient has only this one
            ' requisition.
            Assert.Equal("Outpatient review", Query("SELECT rrc_desc FROM chart_requisition WHERE pt_no = $1", ptno))
        End Using
    End Sub
End Class
