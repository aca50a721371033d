Imports System.IO
Imports Pelvera.Office.Application.Logging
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
        Public FailsToActivate As Boolean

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

        Public Overrides Sub Activate()
            If FailsToActivate Then Throw New InvalidOperationException(ViewName)
            MyBase.Activate()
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

            ' A next view that fails to show leaves the wizard on the shown step.
            nav.Views("Second").FailsToActivate = True
            Assert.False(nav.Navigate(NavigatorBase.NAVIGATE_NEXT))
            Assert.Same(nav.Views("First"), panel.Controls(0))
            nav.Views("Second").FailsToActivate = False
            Assert.True(nav.Navigate(NavigatorBase.NAVIGATE_NEXT))
            Assert.Equal("Step 1 of 2: Second title", banners.Last())
        End Using
    End Sub

    <Fact>
    Public Sub CryptographerRoundTripsAndRefusesAnotherPassPhrase()
        Dim cipherText As String = Cryptographer.RijndaelEncrypt("Pa55 wörd", "pass phrase", "salt value", 1000, "@1B2c3D4e5F6g7H8", 256)
        Assert.DoesNotContain("Pa55", cipherText)
        Assert.Equal("Pa55 wörd", Cryptographer.RijndaelDecrypt(cipherText, "pass phrase", "salt value", 1000, "@1B2c3D4e5F6g7H8", 256))
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() Cryptographer.RijndaelDecrypt(cipherText, "other phrase", "salt value", 1000, "@1B2c3D4e5F6g7H8", 256))
    End Sub

End Class
