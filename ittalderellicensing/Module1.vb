''' <summary>
''' Checks the license of product TS1 at startup, then reports startup or any exception in a message
''' box.
''' </summary>
Module Module1

    Sub Main()
        Try
            Dim lm As New LicenseManager("TS1", "YOUR_KEY")

            lm.checkLicense()

            MessageBox.Show("Avvia programma")
        Catch ex As Exception
            MessageBox.Show("Eccezione " & ex.Message)
        End Try
    End Sub

End Module
