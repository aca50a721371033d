''' <summary>
''' One recipient picked in RecipientPickerDialog: its name and its distinguishedName.
''' </summary>
Friend Class RecipientSelectionInfo
    Public Name As String
    Public ObjectPath As String
End Class
