' Stand-in for Exp_Paychoice_Updater, the program that updates the Paychoice export. It is not part
' of this project: this window only says so and shows the arguments that it was given.
Module Exp_Paychoice_Updater
    Sub Main(ByVal args() As String)
        Dim frmUpdater As New Form With {.Text = "Paychoice Updater (stand-in)"}
        frmUpdater.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = "This stands in for the Paychoice updater." & vbCrLf & "Arguments: " & String.Join(" ", args)})
        Application.Run(frmUpdater)
    End Sub
End Module
