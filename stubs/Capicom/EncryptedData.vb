' Stand-in for the CAPICOM COM component's Capicom.EncryptedData class. The program only tests at
' start (mMain.CheckRequiredDlls) that CreateObject("Capicom.EncryptedData") succeeds and calls
' none of its members, so the class only has to exist.
<ProgId("Capicom.EncryptedData")> _
Public Class EncryptedData
End Class
