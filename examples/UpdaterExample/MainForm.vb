''' <summary>
''' The example's main window: names the program and the version the updater last installed.
''' </summary>
Public Class MainForm
    Inherits Form

    Public Sub New(ByVal Version As Integer)
        Text = Application.ProductName
        ClientSize = New Size(320, 80)
        Controls.Add(New Label With {.Text = Application.ProductName & ", version " & Version & ": nothing to update.",
                                     .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

End Class
