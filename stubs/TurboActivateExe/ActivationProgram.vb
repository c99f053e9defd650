' Stand-in for the activation program: activation is always refused. It says so (for a few
' seconds, or until closed) and exits, so its caller's exit handler re-checks activation.
Module ActivationProgram
    Sub Main()
        Dim f As New Form With {.Text = "Activation", .Width = 360, .Height = 120}
        f.Controls.Add(New Label With {.Text = "Activation refused: no licence can be activated here.", .Dock = DockStyle.Fill})
        Dim t As New Timer With {.Interval = 3000}
        AddHandler t.Tick, Sub() f.Close()
        t.Start()
        Application.Run(f)
    End Sub
End Module
