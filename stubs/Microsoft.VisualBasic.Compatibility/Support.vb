' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6.Support),
' which Mono does not ship. Only the members the parts call, written from their callers.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Enum MouseButtonConstants
        RightButton = 2
    End Enum

    Public Module Support

        Private mdblTwipsPerPixelX As Double
        Private mdblTwipsPerPixelY As Double

        ' 1440 twips to the inch, so 15 twips a pixel at 96 dpi.
        Private Sub ReadScreenDpi()
            If mdblTwipsPerPixelX <> 0 Then Exit Sub
            Dim sngDpiX As Single = 96
            Dim sngDpiY As Single = 96
            Try
                Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    sngDpiX = g.DpiX
                    sngDpiY = g.DpiY
                End Using
            Catch
            End Try
            mdblTwipsPerPixelX = 1440 / sngDpiX
            mdblTwipsPerPixelY = 1440 / sngDpiY
        End Sub

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            ReadScreenDpi()
            Return X * mdblTwipsPerPixelX
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            ReadScreenDpi()
            Return Y * mdblTwipsPerPixelY
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            ReadScreenDpi()
            Return X / mdblTwipsPerPixelX
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            ReadScreenDpi()
            Return Y / mdblTwipsPerPixelY
        End Function

        ' A copy of the array, as a VB6 array assignment made one.
        Public Function CopyArray(ByVal Source As Array) As Array
            If Source Is Nothing Then Return Nothing
            Return CType(Source.Clone(), Array)
        End Function

        ' VB6 Format: numbers and strings go to Strings.Format; date patterns use the VB6 letters
        ' (m = month, or minute after h or before s; n = minute; AM/PM), turned into .NET letters.
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Expression Is Nothing OrElse IsDBNull(Expression) Then Return ""
            If TypeOf Expression Is String Then
                If Style = "" Then Return CStr(Expression)
                If IsNumeric(Expression) Then
                    Expression = CDbl(Expression)
                ElseIf IsDate(Expression) Then
                    Expression = CDate(Expression)
                Else
                    Return CStr(Expression)
                End If
            End If
            If TypeOf Expression Is Date AndAlso Style <> "" Then
                Return CDate(Expression).ToString(DatePattern(Style), Globalization.CultureInfo.CurrentCulture)
            End If
            Return Strings.Format(Expression, Style)
        End Function

        Private Function DatePattern(ByVal Style As String) As String
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer = 0
            Dim blnAfterHour As Boolean = False
            Do While i < Style.Length
                Dim ch As Char = Style.Chars(i)
                Dim lc As Char = Char.ToLowerInvariant(ch)
                Dim run As Integer = 1
                Do While i + run < Style.Length AndAlso Char.ToLowerInvariant(Style.Chars(i + run)) = lc AndAlso "dmnhsy".IndexOf(lc) >= 0
                    run += 1
                Loop
                Select Case lc
                    Case "d"c
                        sb.Append(New String("d"c, run))
                    Case "y"c
                        sb.Append(New String("y"c, run))
                    Case "h"c
                        sb.Append(New String(If(Style.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0, "h"c, "H"c), Math.Min(run, 2)))
                        blnAfterHour = True
                    Case "n"c
                        sb.Append(New String("m"c, Math.Min(run, 2)))
                    Case "s"c
                        sb.Append(New String("s"c, Math.Min(run, 2)))
                    Case "m"c
                        If blnAfterHour OrElse NextLetterIsSecond(Style, i + run) Then
                            sb.Append(New String("m"c, Math.Min(run, 2)))
                        Else
                            sb.Append(New String("M"c, run))
                        End If
                    Case Else
                        If String.Compare(Style, i, "AM/PM", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                            sb.Append("tt")
                            run = 5
                        ElseIf ch = "/"c OrElse ch = ":"c Then
                            sb.Append(ch)
                        ElseIf Char.IsLetterOrDigit(ch) OrElse ch = "\"c OrElse ch = "'"c OrElse ch = """"c OrElse ch = "%"c Then
                            sb.Append("\"c).Append(ch)
                        Else
                            sb.Append(ch)
                        End If
                End Select
                If lc <> "h"c AndAlso lc <> "m"c AndAlso "dnsy".IndexOf(lc) >= 0 Then blnAfterHour = False
                i += run
            Loop
            Return sb.ToString()
        End Function

        Private Function NextLetterIsSecond(ByVal Style As String, ByVal Start As Integer) As Boolean
            For i As Integer = Start To Style.Length - 1
                Dim lc As Char = Char.ToLowerInvariant(Style.Chars(i))
                If Char.IsLetter(lc) Then Return lc = "s"c
            Next
            Return False
        End Function

        ' ItemData and item text of list and combo boxes, kept in ListBoxItem entries.
        Public Function GetItemData(ByVal LB As ListBox, ByVal Index As Integer) As Integer
            Return ItemDataOf(LB.Items(Index))
        End Function

        Public Function GetItemData(ByVal CB As ComboBox, ByVal Index As Integer) As Integer
            Return ItemDataOf(CB.Items(Index))
        End Function

        Public Sub SetItemData(ByVal LB As ListBox, ByVal Index As Integer, ByVal ItemData As Integer)
            LB.Items(Index) = WithData(LB.Items(Index), ItemData)
        End Sub

        Public Sub SetItemData(ByVal CB As ComboBox, ByVal Index As Integer, ByVal ItemData As Integer)
            CB.Items(Index) = WithData(CB.Items(Index), ItemData)
        End Sub

        Public Function GetItemString(ByVal LB As ListBox, ByVal Index As Integer) As String
            Return LB.GetItemText(LB.Items(Index))
        End Function

        Public Function GetItemString(ByVal CB As ComboBox, ByVal Index As Integer) As String
            Return CB.GetItemText(CB.Items(Index))
        End Function

        Public Sub SetItemString(ByVal LB As ListBox, ByVal Index As Integer, ByVal Value As String)
            LB.Items(Index) = New ListBoxItem(Value, ItemDataOf(LB.Items(Index)))
        End Sub

        Public Sub SetItemString(ByVal CB As ComboBox, ByVal Index As Integer, ByVal Value As String)
            CB.Items(Index) = New ListBoxItem(Value, ItemDataOf(CB.Items(Index)))
        End Sub

        Private Function ItemDataOf(ByVal Item As Object) As Integer
            If TypeOf Item Is ListBoxItem Then Return CType(Item, ListBoxItem).ItemData
            Return 0
        End Function

        Private Function WithData(ByVal Item As Object, ByVal ItemData As Integer) As Object
            If TypeOf Item Is ListBoxItem Then
                CType(Item, ListBoxItem).ItemData = ItemData
                Return Item
            End If
            Return New ListBoxItem(CStr(Item), ItemData)
        End Function

        ' VB6 Default property of a command button: the form's Enter key presses it.
        Public Sub SetDefault(ByVal Button As Button, ByVal Value As Boolean)
            Dim frm As Form = Button.FindForm()
            If frm Is Nothing Then Exit Sub
            If Value Then
                frm.AcceptButton = Button
            ElseIf frm.AcceptButton Is Button Then
                frm.AcceptButton = Nothing
            End If
        End Sub

        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Bold, Bold)
        End Function

        Public Function FontChangeItalic(ByVal CurrentFont As Font, ByVal Italic As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Italic, Italic)
        End Function

        Public Function FontChangeUnderline(ByVal CurrentFont As Font, ByVal Underline As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Underline, Underline)
        End Function

        Public Function FontChangeSize(ByVal CurrentFont As Font, ByVal Size As Single) As Font
            Return New Font(CurrentFont.FontFamily, Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont)
        End Function

        Private Function FontChangeStyle(ByVal CurrentFont As Font, ByVal Style As FontStyle, ByVal Value As Boolean) As Font
            Return New Font(CurrentFont, If(Value, CurrentFont.Style Or Style, CurrentFont.Style And Not Style))
        End Function

    End Module

End Namespace
