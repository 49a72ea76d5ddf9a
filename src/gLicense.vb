''' <summary>
''' The licence check. No licence store or key exists in this program, so a required licence is
''' never valid; gApp's AppRequiresLicense setting decides whether one is required.
''' </summary>
Module gLicense

    Friend _licenseRequired As Boolean = True
    Friend _licenseIsValid As Boolean = False

    Friend Sub RegisterLicense()
        _licenseIsValid = Not _licenseRequired
        If Not _licenseIsValid Then MessageBox.Show("This program requires a licence, and none is registered.", "Licence Required", MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Sub

End Module
