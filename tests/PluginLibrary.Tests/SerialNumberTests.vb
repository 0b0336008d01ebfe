Imports Galsato.Mark.Springfield.Libraries.LicenseLibrary

Public Class SerialNumberTests

  <Fact>
  Public Sub WrongCodeAndEmptyNameAreRefused()
    ' A code that does not belong to the name, and an empty name with an empty code, must both be
    ' refused.
    Assert.False(SerialNumber.IsValidSerialNumber("PGSPODPLUS", "Jane Doe", "0000-0000-0000"))
    Assert.False(SerialNumber.IsValidSerialNumber("PGSPODPLUS", "", ""))
  End Sub

End Class
