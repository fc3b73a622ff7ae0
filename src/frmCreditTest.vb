''' <summary>
''' On load, builds a sample credit note with fixed values, renders its front as a bitmap, shows it
''' as the form background and saves it as a PNG file.
''' </summary>
Public Class frmCreditTest
  Private m_bImage As Bitmap

  Private Sub frmCreditTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim credit As New CreditNote

    credit.Account = 515555
    credit.Amount = 12345.87D
    credit.ExAuxDom = 123456
    credit.BSB = "736-172"
    credit.TranCode = "60"
    credit.FromText = "Some bank"
    credit.AuthorizedBy = "Apu Nahasapeemapetilon"
    credit.Details = credit.GetTextStringForValue(credit.Amount)

    m_bImage = credit.GenerateCreditFront
    Me.BackgroundImage = m_bImage
    m_bImage.Save("C:\temp\credit.png")
  End Sub

End Class
