Imports System.IO
Imports System.Xml.Serialization
Imports Pelvera.Office.Application.Logging
Imports Pelvera.Office.Application.Schedule
Imports Pelvera.Office.Application.Text
Imports Pelvera.Office.Application.UI

<Collection("ErrorLog")>
Public Class OfficeApplicationTests
    Implements IDisposable

    Private ReadOnly _logFile As String = Path.Combine(Path.GetTempPath(), "SELLETOErrorLog-" & Guid.NewGuid().ToString("N") & ".Log")

    Public Sub New()
        ' What the program sets at startup.
        ErrorLog.ActiveErrorLogWriter = New ErrorLogWriter(_logFile, "SELLETO", "Admin Report Kit for Windows Enterprise", "7.4.1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ErrorLog.ActiveErrorLogWriter = Nothing
        File.Delete(_logFile)
    End Sub

    Private Class StepView
        Inherits FormView
        Implements IWizardViewTransition

        Public IsValid As Boolean = True
        Public Saves As Integer

        Public Sub New(ByVal name As String)
            MyBase.New(name)
            Title = name & " title"
        End Sub

        Public Overrides Function Validate() As Boolean
            Return IsValid
        End Function

        Public Overrides Sub Save()
            Saves += 1
            MyBase.Save()
        End Sub

        Public ReadOnly Property SupportsNext As Boolean = True Implements IWizardViewTransition.SupportsNext
        Public ReadOnly Property SupportsBack As Boolean = True Implements IWizardViewTransition.SupportsBack
        Public ReadOnly Property SupportsFinish As Boolean = True Implements IWizardViewTransition.SupportsFinish
        Public ReadOnly Property SupportsCancel As Boolean = True Implements IWizardViewTransition.SupportsCancel
        Public ReadOnly Property ValidateOnBack As Boolean = False Implements IWizardViewTransition.ValidateOnBack
    End Class

    Private Class TwoStepNavigator
        Inherits NavigatorBase

        Public ReadOnly Views As New Dictionary(Of String, StepView) From {{"First", New StepView("First")}, {"Second", New StepView("Second")}}

        Public Sub New(ByVal panel As Panel)
            MyBase.New(panel)
        End Sub

        Protected Overrides Sub Initialize()
            ViewNames.AddLast("First")
            ViewNames.AddLast("Second")
        End Sub

        Protected Overrides Function CreateFormView(ByVal viewName As String) As FormView
            Return Views(viewName)
        End Function
    End Class

    <Fact>
    Public Sub WizardNextValidatesAndSavesBackReturnsAndBannerGivesTheStep()
        Using form As New Form, panel As New Panel
            form.Controls.Add(panel)
            Dim nav As New TwoStepNavigator(panel)
            Dim banners As New List(Of String)
            AddHandler nav.ViewActivated, Sub(sender, e) banners.Add(e.BannerTitle)
            nav.StartNavigation()
            Assert.Same(nav.Views("First"), panel.Controls(0))

            nav.Views("First").IsValid = False
            Assert.False(nav.Navigate(NavigatorBase.NAVIGATE_NEXT))
            Assert.Equal(0, nav.Views("First").Saves)

            nav.Views("First").IsValid = True
            Assert.True(nav.Navigate(NavigatorBase.NAVIGATE_NEXT))
            Assert.Equal(1, nav.Views("First").Saves)
            Assert.Same(nav.Views("Second"), panel.Controls(0))
            Assert.Equal(1, panel.Controls.Count)
            Assert.False(nav.Navigate(NavigatorBase.NAVIGATE_NEXT))

            Assert.True(nav.Navigate(NavigatorBase.NAVIGATE_BACK))
            Assert.Same(nav.Views("First"), panel.Controls(0))
            Assert.Equal(New String() {"First title", "Step 1 of 2: Second title", "First title"}, banners)
            Assert.False(File.Exists(_logFile))
        End Using
    End Sub

    <Fact>
    Public Sub AViewThatCannotBeBuiltIsWrittenToTheErrorLog()
        Using form As New Form, panel As New Panel
            form.Controls.Add(panel)
            Dim nav As New TwoStepNavigator(panel)
            nav.StartNavigation()
            nav.Views.Remove("Second")

            nav.Navigate(NavigatorBase.NAVIGATE_NEXT)

            Dim lines As String() = File.ReadAllLines(_logFile)
            Assert.Contains("Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1 Error Log", lines(0))
            Assert.Matches("^\d\d-\d\d-\d{4} \d\d:\d\d:\d\d   NavigatorBase-ActivateView" & vbTab & "Second" & vbTab & ".+", lines(lines.Length - 1))
        End Using
    End Sub

    <Fact>
    Public Sub CryptographerRoundTripsAndRefusesAnotherPassPhrase()
        Dim cipherText As String = Cryptographer.RijndaelEncrypt("Pa55 wörd", "pass phrase", "salt value", 1000, "@1B2c3D4e5F6g7H8", 256)
        Assert.DoesNotContain("Pa55", cipherText)
        Assert.Equal("Pa55 wörd", Cryptographer.RijndaelDecrypt(cipherText, "pass phrase", "salt value", 1000, "@1B2c3D4e5F6g7H8", 256))
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() Cryptographer.RijndaelDecrypt(cipherText, "other phrase", "salt value", 1000, "@1B2c3D4e5F6g7H8", 256))
    End Sub

    <Fact>
    Public Sub ScheduleSettingsStartDailyInEveryMonthAndKeepAllButThePasswordInXml()
        Dim settings As New ScheduleTaskSettings("Nightly export", 2)
        Assert.Equal(ScheduleTaskRunType.RunDaily, settings.ScheduleRunType)
        Assert.Equal("JANUARY | FEBRUARY | MARCH | APRIL | MAY | JUNE | JULY | AUGUST | SEPTEMBER | OCTOBER | NOVEMBER | DECEMBER", settings.SelectedMonths)
        Assert.False(settings.EnableSchedule)

        settings.EnableSchedule = True
        settings.ScheduleRunType = ScheduleTaskRunType.RunWeekly
        settings.WeeksInterval = 2
        settings.SelectedWeekDays = "Monday | Friday"
        settings.Password = "secret"
        Dim serializer As New XmlSerializer(GetType(ScheduleTaskSettings))
        Dim xml As New StringWriter
        serializer.Serialize(xml, settings)
        Assert.DoesNotContain("secret", xml.ToString())

        Dim loaded As ScheduleTaskSettings = CType(serializer.Deserialize(New StringReader(xml.ToString())), ScheduleTaskSettings)
        Assert.Equal("Nightly export", loaded.ScheduleTaskName)
        Assert.Equal(2, loaded.ScheduleTaskType)
        Assert.True(loaded.EnableSchedule)
        Assert.Equal(ScheduleTaskRunType.RunWeekly, loaded.ScheduleRunType)
        Assert.Equal(2, loaded.WeeksInterval)
        Assert.Equal("Monday | Friday", loaded.SelectedWeekDays)
        Assert.Equal(".", loaded.Password)
    End Sub

End Class
