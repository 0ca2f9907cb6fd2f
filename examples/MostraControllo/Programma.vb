''' <summary>
''' Shows in a window the MideVan control whose class name is the first argument, for example
''' `mono MostraControllo.exe CtrMas2Sezioni`. The control fills itself; this adds no logic.
''' </summary>
Module Programma

    Sub Main(args As String())
        Dim nome As String = If(args.Length > 0, args(0), "")
        Dim tipo As Type = GetType(MideVan.CtrNumero).Assembly.GetType("MideVan." & nome, False, True)
        If tipo Is Nothing OrElse Not GetType(Control).IsAssignableFrom(tipo) Then
            Console.Error.WriteLine("Controllo sconosciuto: " & nome)
            Environment.Exit(1)
        End If
        Application.EnableVisualStyles()
        Dim finestra As New Form With {.Text = tipo.Name, .Width = 900, .Height = 650}
        Dim ctr As Control = CType(Activator.CreateInstance(tipo), Control)
        ctr.Dock = DockStyle.Fill
        finestra.Controls.Add(ctr)
        Application.Run(finestra)
    End Sub

End Module
