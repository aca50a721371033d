' Declares DoDataExchange; implementers decide what the Boolean argument selects.
Namespace UI

  Public Interface IDataExchange

    Sub DoDataExchange(ByVal info As Boolean)

  End Interface

End Namespace
