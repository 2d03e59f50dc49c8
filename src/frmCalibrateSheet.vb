Public Class frmCalibrateSheet

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage

        ' Printer units are hundredths of an inch, so each square is 2.5 inches wide.
        e.Graphics.FillRectangle(Brushes.Red, New Rectangle(100, 150, 250, 250))
        e.Graphics.FillRectangle(Brushes.Green, New Rectangle(350, 150, 250, 250))
        e.Graphics.FillRectangle(Brushes.Blue, New Rectangle(100, 400, 250, 250))

    End Sub

    Private Sub frmCalibrateSheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The dialog's Document is pd, so the printer chosen here is the one pd prints to. Cancel
        ' prints nothing.
        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            pd.Print()
        End If
    End Sub
End Class
