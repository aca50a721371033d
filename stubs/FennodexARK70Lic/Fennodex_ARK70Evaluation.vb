' Stand-in for the licence component FennodexARK70Lic.Fennodex_ARK70Evaluation (a COM licence and
' evaluation server that is not in the tree). It always refuses: Evaluation answers Expired,
' IsEvalPeriodExpired is True and RegisterProduct registers nothing. No setting, date, file or
' start makes it answer otherwise. The callers create it with
' CreateObject("FennodexARK70Lic.Fennodex_ARK70Evaluation") and call it late bound.

<ProgId("FennodexARK70Lic.Fennodex_ARK70Evaluation")> _
Public Class Fennodex_ARK70Evaluation

    ' The callers' FENNODEXEvalType: Expired = 0, Eval = 1, Full = 2, FullFeature = 3, Corporate = 4.
    Private Const EVAL_TYPE_EXPIRED As Short = 0
    ' RegisterProduct answers 0 when nothing was registered; the callers then keep their type.
    Private Const NOT_REGISTERED As Short = 0
    ' Length of the evaluation period in days; the whole of it is used up.
    Private Const EVAL_PERIOD_DAYS As Short = 30

    Public ProductLongName As String = ""
    Public ProductShortName As String = ""
    Public ProductVersion As String = ""

    ' Path, copyright and title are taken and not kept: a refusal needs none of them.
    Public Sub SetAppPath(ByVal AppPath As String)
    End Sub

    Public Sub SetCopyrightString(ByVal Copyright As String)
    End Sub

    Public Sub SetProductTitle(ByVal Title As String)
    End Sub

    Public Function Evaluation(ByVal ProductName As String, ByVal Version As String, ByRef NagDays As Short) As Short
        Return EVAL_TYPE_EXPIRED
    End Function

    Public Function RegisterProduct() As Short
        Return NOT_REGISTERED
    End Function

    Public Function IsEvalPeriodExpired() As Boolean
        Return True
    End Function

    Public Function GetTotalPeriod() As Short
        Return EVAL_PERIOD_DAYS
    End Function

    Public Function GetNthDay() As Short
        Return EVAL_PERIOD_DAYS
    End Function

    Public ReadOnly Property LicenseType() As String
        Get
            Return "Evaluation"
        End Get
    End Property

    Public ReadOnly Property LicenseDisplayName() As String
        Get
            Return "evaluation version"
        End Get
    End Property

    Public ReadOnly Property LicenseDescription() As String
        Get
            Return "The evaluation period of " & ProductLongName & " " & ProductVersion & " has ended."
        End Get
    End Property

    Public ReadOnly Property CustomerName() As String
        Get
            Return ""
        End Get
    End Property

End Class
