' A progress dialog that, on its first activation only, applies the settings in gProcessingInfo
' and then starts the requested work from inside the Activated handler. Those settings are whether
' Cancel is enabled and whether the current-progress label shows. The caller must assign
' gProcessingInfo before showing the form, since Activated and Resize both read it. Cancel only
' raises OnCancelClicked, so stopping the work is up to the listener.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Public Class frmFindProgressDialog
	Inherits System.Windows.Forms.Form
	
	
	'-----------------------------------------------
	'Utility related information
	'-----------------------------------------------
	Public gProcessingInfo As FindProcessingDialog
	
	''' <summary>
	''' Guards Activated so setup and the callback run once, even though Activated fires each time
	''' the form regains focus.
	''' </summary>
	Private blnFormActivated As Boolean
	Private blnShowCurrentProgressLabel As Boolean
	
	'Tell the calling function/procedure that the Cancel button has been clicked
	Public Event OnCancelClicked()
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		RaiseEvent OnCancelClicked()
	End Sub
	
	Private Sub frmProgressDialog_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		
		If blnFormActivated = True Then
			Exit Sub
		End If
		
		blnFormActivated = True
		
		'set the Cancel button's availability
		cmdCancel.Enabled = True
		If gProcessingInfo.CancelButtonEnabled = False Then
			cmdCancel.Enabled = False
		End If
		
		blnShowCurrentProgressLabel = gProcessingInfo.CurrentProgressLabelVisible
		
		lblCurrentProcessDescription.Visible = blnShowCurrentProgressLabel
		
		Me.Refresh()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		' Lets the dialog finish painting before the callback keeps the UI thread busy with the
		' search.
		System.Windows.Forms.Application.DoEvents()
		
		'Call the calling procedure right after activating OR, if
		' this form is called after a button is pressed/swipped
		' execute the button procedure.
		
		Select Case gProcessingInfo.CallBackProcedureName
			
			' Only this name starts work; any other callback name leaves the dialog showing with
			' nothing running.
			Case "SearchGrid"
				Call gProcessingInfo.DataCollectorObject.SearchGrid()
				
			Case Else
				
		End Select
		
	End Sub
	
	Private Sub frmProgressDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		blnFormActivated = False
		blnShowCurrentProgressLabel = False
		lblCurrentProcessDescription.Visible = False
	End Sub
	
	
	Private Sub frmProgressDialog_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		' Any failing step is skipped and the next line runs, for example reading gProcessingInfo
		' while it is still Nothing.
		On Error Resume Next
		' Centres the button and sits it 100 twips above the bottom edge; a 4000-twip client with
		' a 1200-twip button gives Left = (4000 - 1200) / 2 = 1400 twips.
		cmdCancel.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Me.ClientRectangle.Width) - VB6.PixelsToTwipsX(cmdCancel.Width)) / 2)
		cmdCancel.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - VB6.PixelsToTwipsY(cmdCancel.Height) - 100)
		
		' Both labels span the client width less a 60-twip margin.
		lblOverallProcessDescription.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.ClientRectangle.Width) - 60)
		lblCurrentProcessDescription.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.ClientRectangle.Width) - 60)
		
		blnShowCurrentProgressLabel = gProcessingInfo.CurrentProgressLabelVisible
		
		' When the current label is hidden, both labels keep their designer positions and heights.
		If blnShowCurrentProgressLabel = True Then
			lblOverallProcessDescription.Top = VB6.TwipsToPixelsY(120)
			lblCurrentProcessDescription.Top = VB6.TwipsToPixelsY(780)
			
			lblOverallProcessDescription.Height = VB6.TwipsToPixelsY(585)
			lblCurrentProcessDescription.Height = VB6.TwipsToPixelsY(555)
		End If
	End Sub
	
	Private Sub lblCurrentProcessDescription_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCurrentProcessDescription.Click
		System.Windows.Forms.Application.DoEvents()
	End Sub
	
	Private Sub lblOverallProcessDescription_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblOverallProcessDescription.Click
		System.Windows.Forms.Application.DoEvents()
	End Sub
End Class
