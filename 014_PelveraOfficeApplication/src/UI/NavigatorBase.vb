' Runs a step-by-step wizard inside a WinForms panel: a subclass fills ViewNames with the ordered
' view names in Initialize and builds each view on first use through CreateFormView. Navigate
' walks that linked list, validating and saving the current view, then ActivateView swaps the
' control shown in the panel and raises ViewActivated with the current and maximum step. The panel
' is treated as holding one view, so the active view and its transition rules are always read from
' its first control. StartNavigation must be called after construction; it runs Initialize, counts
' the steps and shows the first view.
Imports System.Windows.Forms
Imports Pelvera.Office.Application.Logging


Namespace UI

    ''' <summary>
    ''' Base for wizards whose views are FormView controls hosted one at a time in ContainerPanel
    ''' and reached by name.
    ''' </summary>
    Public MustInherit Class NavigatorBase
        Implements INavigator

        Public Event ViewActivated(ByVal sender As Object, ByVal e As ViewActivatedEventArgs)

        Public Const NAVIGATE_NEXT As String = "next"
        Public Const NAVIGATE_BACK As String = "back"
        Public Const NAVIGATE_FINISH As String = "finish"
        ''' <summary>
        ''' Cache of views already created, keyed by each view's own ViewName, so revisiting a step
        ''' reuses the same instance and its entered data.
        ''' </summary>
        Protected ViewContainer As Dictionary(Of String, IView) = Nothing
        ''' <summary>
        ''' Ordered view names; its order defines Next and Back, and it must be non-empty before
        ''' navigation starts, since FirstViewName reads its first node.
        ''' </summary>
        Protected ViewNames As LinkedList(Of String)
        Protected CurrentView As FormView = Nothing
        Protected ContainerPanel As Panel
        Private _maxStep As Integer
        ''' <summary>
        ''' Counter of the step shown, moved before each activation and rolled back when
        ''' _isActivationFailed is set.
        ''' </summary>
        Private _currentStep As Integer
        Private _isDirty As Boolean
        ''' <summary>
        ''' True only while Invalidate raises ViewActivated, letting handlers tell a refresh from a
        ''' real move.
        ''' </summary>
        Private _isCalledByInvalidateRequest As Boolean
        Private _isWelcomeViewAttached As Boolean
        Private _isActivationFailed As Boolean


        Protected MustOverride Function CreateFormView(ByVal viewName As String) As FormView

        Protected MustOverride Sub Initialize()

        Public Sub New(ByVal containerPanel As Panel)
            Me.ContainerPanel = containerPanel
            Me.InitializeViewList()
        End Sub

        ''' <summary>
        ''' Shows the named view; a name that is empty or not in ViewNames changes nothing beyond
        ''' the OnBeforeDeactiviate call, and leaves _isActivationFailed False.
        ''' </summary>
        Private Sub ActivateView(ByVal viewName As String) Implements INavigator.ActivateView
            Dim view As FormView
            Dim previousView As FormView = CurrentView
            Me._isActivationFailed = False
            Try
                ' Suspends painting of the whole form so the swap does not flicker; the Finally
                ' block always releases it by passing IntPtr.Zero.
                UIManagement.LockWindowUpdate(Me.ContainerPanel.FindForm().Handle)
                OnBeforeDeactiviate()

                If viewName <> String.Empty And ViewNames.Contains(viewName) Then

                    DeactivateCurrentView()
                    If (Me.ViewContainer.ContainsKey(viewName)) Then
                        view = Me.ViewContainer.Item(viewName)
                        view.Navigator = Me
                    Else
                        ' First visit: the view is built, cached, and marked not yet loaded;
                        ' cached views keep their own IsLoaded value.
                        view = CreateFormView(viewName)
                        view.Navigator = Me
                        Me.ViewContainer.Add(view.ViewName, view)
                        view.IsLoaded = False
                    End If

                    ' CurrentView is set only after the control is in the panel, so the catch
                    ' below can still fall back to the earlier view.
                    AddFormView(view)
                    CurrentView = view
                    view.Activate()
                    OnViewActivated(view)
                End If


            Catch ex As Exception
                ' Errors are logged and not rethrown. The previous view is restored and Navigate
                ' undoes its step change.
                ErrorLog.ActiveErrorLogWriter.WriteToLog("NavigatorBase", "ActivateView", viewName, ex.Message)
                Me._isActivationFailed = True
                ' The earlier view is re-added only if DeactivateCurrentView had already removed
                ' it; clearing the panel first drops a half-added new view.
                If previousView IsNot Nothing AndAlso Not Me.ContainerPanel.Controls.Contains(previousView) Then
                    Me.ContainerPanel.Controls.Clear()
                    AddFormView(previousView)
                    previousView.Activate()
                End If
                CurrentView = previousView
            Finally
                UIManagement.LockWindowUpdate(IntPtr.Zero)
            End Try
        End Sub

        Private Sub DeactivateCurrentView() Implements INavigator.DeactivateCurrentView
            If CurrentView IsNot Nothing Then
                CurrentView.Deactivate()
                ' Removal happens only when exactly one control is present; with none or several
                ' the panel is left as it is.
                If (Me.ContainerPanel.Controls.Count = 1) Then
                    Me.ContainerPanel.Controls.RemoveAt(0)
                End If
            End If
        End Sub

        Protected ReadOnly Property LastViewName() As String
            Get
                Return (Me.ViewNames.Last.Value)
            End Get
        End Property

        Protected ReadOnly Property FirstViewName() As String
            Get
                Return (Me.ViewNames.First.Value)
            End Get
        End Property

        ''' <summary>
        ''' Empty string when no view is current or the current view is the last name in the list.
        ''' </summary>
        Public ReadOnly Property NextViewName() As String Implements INavigator.NextViewName
            Get
                If CurrentView IsNot Nothing Then
                    Return GetViewName(Me.CurrentView.ViewName)
                End If
                Return ("")
            End Get
        End Property

        Public ReadOnly Property PreviousViewName() As String Implements INavigator.PreviousViewName
            Get
                If CurrentView IsNot Nothing Then
                    Return GetViewName(Me.CurrentView.ViewName, False)
                End If
                Return ("")
            End Get
        End Property

        ''' <summary>
        ''' The panel's first control, taken as the displayed view; Nothing when the panel is empty.
        ''' </summary>
        Protected Function GetActiveView() As IView
            If ContainerPanel.Controls.Count > 0 Then
                Return (ContainerPanel.Controls.Item(0))
            End If
            Return Nothing
        End Function

        Private Function INavigator_GetActiveView() As IView Implements INavigator.GetActiveView
            Return GetActiveView()
        End Function

        ''' <summary>
        ''' Same control seen through its transition rules; the Can* checks and Back validation read
        ''' it.
        ''' </summary>
        Protected Function GetCurrentTransition() As IWizardViewTransition
            If ContainerPanel.Controls.Count > 0 Then
                Return (ContainerPanel.Controls.Item(0))
            End If
            Return Nothing
        End Function

        Protected Function GetActiveWizardViewTransition() As IWizardViewTransition
            Return GetActiveView()
        End Function

        Private Function INavigator_GetActiveWizardViewTransition() As IWizardViewTransition Implements INavigator.GetActiveWizardViewTransition
            Return GetActiveWizardViewTransition()
        End Function

        ''' <summary>
        ''' Reference check, so only the exact instance in the panel counts as displayed.
        ''' </summary>
        Protected Function IsViewDisplayed(ByRef view As IView) As Boolean
            Dim result As Boolean = False
            If (ContainerPanel.Controls.Count > 0) Then
                Dim currentViewControl As Control = ContainerPanel.Controls.Item(0)
                result = IIf(currentViewControl IsNot Nothing AndAlso currentViewControl Is view, True, False)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Neighbour lookup by name: with ViewNames Welcome, A, B, GetViewName("A") gives "B",
        ''' GetViewName("A", False) gives "Welcome", and GetViewName("B") gives "". Find takes the
        ''' first match, so a duplicated name resolves to its first occurrence; an unknown name or
        ''' any error yields "".
        ''' </summary>
        Protected Function GetViewName(ByVal currentViewName As String, Optional ByVal goNext As Boolean = True) As String
            Dim newViewName As String = String.Empty
            Dim viewNode As LinkedListNode(Of String) = Nothing
            Dim newViewNode As LinkedListNode(Of String) = Nothing

            Try
                viewNode = Me.ViewNames.Find(currentViewName)
                If viewNode IsNot Nothing Then
                    newViewNode = IIf(goNext, viewNode.Next, viewNode.Previous)
                    If newViewNode IsNot Nothing Then
                        newViewName = newViewNode.Value
                    End If
                End If
            Catch ex As Exception
                ErrorLog.ActiveErrorLogWriter.WriteToLog("NavigatorBase", "GetViewName", ex.Message)
                newViewName = String.Empty
            Finally
                viewNode = Nothing
                newViewNode = Nothing
            End Try
            Return newViewName
        End Function

        ''' <summary>
        ''' Resyncs CurrentView with what the panel shows, then flags every other cached view,
        ''' leaving the shown one untouched.
        ''' </summary>
        Protected Sub SetAllViewDirty(Optional ByVal isDirty As Boolean = True)
            Dim view As FormView
            Me.CurrentView = GetActiveView()
            For Each view In Me.ViewContainer.Values
                If view IsNot CurrentView Then
                    view.IsDirty = isDirty
                End If
            Next
        End Sub

        Private Sub AddFormView(ByRef view As FormView)
            If view IsNot Nothing AndAlso Not Me.ContainerPanel.Controls.Contains(view) Then
                Me.ContainerPanel.Controls.Add(view)
            End If
        End Sub

        ''' <summary>
        ''' Re-raises ViewActivated for a view without moving, so the step numbers stay the same.
        ''' </summary>
        Private Sub Invalidate(ByVal view As IWizardViewTransition)
            Me._isCalledByInvalidateRequest = True
            OnViewActivated(view)
            Me._isCalledByInvalidateRequest = False
        End Sub

        Public Sub SendInvalidateRequest(ByVal view As IWizardViewTransition) Implements INavigator.SendInvalidateRequest
            Me.Invalidate(view)
        End Sub

        Public Property IsDirty() As Boolean Implements INavigator.IsDirty
            Get
                Return Me._isDirty
            End Get
            Set(ByVal value As Boolean)
                Me._isDirty = value
            End Set
        End Property

        Public ReadOnly Property IsCalledByInvalidateRequest() As Boolean Implements INavigator.IsCalledByInvalidateRequest
            Get
                Return Me._isCalledByInvalidateRequest
            End Get
        End Property

        ''' <summary>
        ''' Changing this recounts steps at once so the welcome view is left out of the total.
        ''' </summary>
        Public Property IsWelcomeViewAttached() As Boolean
            Get
                Return Me._isWelcomeViewAttached
            End Get
            Set(ByVal value As Boolean)
                Me._isWelcomeViewAttached = value
                CalculateWizardSteps()
            End Set
        End Property

        ''' <summary>
        ''' With no view displayed every Can* check returns True; otherwise the displayed view
        ''' decides.
        ''' </summary>
        Public Function CanMoveNext() As Boolean Implements INavigator.CanMoveNext
            Dim currenViewTransition As IWizardViewTransition = GetCurrentTransition()
            If currenViewTransition Is Nothing Then
                Return True
            Else
                Return currenViewTransition.SupportsNext
            End If
        End Function

        Public Function CanMoveBack() As Boolean Implements INavigator.CanMoveBack
            Dim currenViewTransition As IWizardViewTransition = GetCurrentTransition()
            If currenViewTransition Is Nothing Then
                Return True
            Else
                Return currenViewTransition.SupportsBack
            End If
        End Function

        Public Function CanCancel() As Boolean Implements INavigator.CanCancel
            Dim currenViewTransition As IWizardViewTransition = GetCurrentTransition()
            If currenViewTransition Is Nothing Then
                Return True
            Else
                Return currenViewTransition.SupportsCancel
            End If
        End Function

        Public Function CanFinish() As Boolean Implements INavigator.CanFinish
            Dim currenViewTransition As IWizardViewTransition = GetCurrentTransition()
            If currenViewTransition Is Nothing Then
                Return True
            Else
                Return currenViewTransition.SupportsFinish
            End If
        End Function

        ''' <summary>
        ''' Returns True only after a successful move to another view or a validated finish; the
        ''' first call, with no current view, shows the first name and returns False, and an
        ''' unrecognised navigateValue returns False.
        ''' </summary>
        Public Function Navigate(ByVal navigateValue As String) As Boolean Implements INavigator.Navigate
            Dim result As Boolean = False
            Dim current As IWizardViewTransition
            Dim newViewName As String = String.Empty
            If Me.CurrentView Is Nothing Then
                ActivateView(Me.FirstViewName)
            ElseIf navigateValue = NAVIGATE_NEXT Then
                ' Validate runs only when moving next is allowed, and Save runs before the move,
                ' even when the current view turns out to be the last one.
                If Me.CanMoveNext AndAlso Me.CurrentView.Validate Then
                    Me.CurrentView.Save()
                    newViewName = GetViewName(Me.CurrentView.ViewName)
                    If newViewName <> String.Empty Then
                        ' Step rises before activation so the ViewActivated event carries the new
                        ' number: at step 1 of 3, Next reports 2 of 3, and a failed activation
                        ' puts the counter back to 1.
                        Me._currentStep += 1
                        ActivateView(newViewName)
                        If Me._isActivationFailed Then
                            Me._currentStep -= 1
                        Else
                            result = True
                        End If
                    End If
                End If
            ElseIf navigateValue = NAVIGATE_BACK Then
                If Me.CanMoveBack Then
                    current = GetCurrentTransition()
                    ' Going back validates and saves only when the view asks for it; a failed
                    ' validation stops here and returns False without moving.
                    If current.ValidateOnBack Then
                        If Me.CurrentView.Validate Then
                            Me.CurrentView.Save()
                        Else
                            Return False
                        End If
                    End If
                    newViewName = GetViewName(Me.CurrentView.ViewName, False)
                    If newViewName <> String.Empty Then
                        Me._currentStep -= 1
                        ActivateView(newViewName)
                        If Me._isActivationFailed Then
                            Me._currentStep += 1
                        Else
                            result = True
                        End If
                    End If
                End If
            ElseIf navigateValue = NAVIGATE_FINISH Then
                ' Finish never changes view; it saves only a dirty view and reports success.
                If Me.CanFinish AndAlso Me.CurrentView.Validate Then
                    If Me.CurrentView.IsDirty Then
                        Me.CurrentView.Save()
                    End If
                    result = True
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' Order matters: views must exist before the steps are counted, and the step is reset
        ''' before the first view shows; only a call made while no view is current shows the first
        ''' view.
        ''' </summary>
        Public Sub StartNavigation()
            Me.Initialize()
            Me.Validate()
            Me._currentStep = 0
            CalculateWizardSteps()
            Me.Navigate(NAVIGATE_NEXT)
        End Sub

        Protected Overridable Sub OnViewActivated(ByVal view As IWizardViewTransition)
            ' Each event carries the view together with the current step and the maximum step.
            RaiseEvent ViewActivated(Me, New ViewActivatedEventArgs(view, Me._currentStep, Me._maxStep))
        End Sub

        Protected Overridable Sub Validate()
            CalculateWizardSteps()
        End Sub

        ''' <summary>
        ''' Clears the navigator's IsDirty flag before each activation attempt; subclasses can add
        ''' their own work here.
        ''' </summary>
        Protected Overridable Sub OnBeforeDeactiviate()
            Me.IsDirty = False
        End Sub

        Private Sub InitializeViewList()
            ViewContainer = New Dictionary(Of String, IView)
            Me.ViewNames = New LinkedList(Of String)
        End Sub

        ''' <summary>
        ''' Total steps equal the number of view names, minus one when a welcome view is attached:
        ''' four names with a welcome view give 3.
        ''' </summary>
        Private Sub CalculateWizardSteps()
            Me._maxStep = ViewNames.Count
            If Me._isWelcomeViewAttached Then
                Me._maxStep -= 1
            End If
        End Sub
    End Class
End Namespace
