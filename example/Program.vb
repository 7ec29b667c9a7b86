''' <summary>
''' Starts the application with visual styles on and shows the tile layout form.
''' </summary>
Module Program

  Sub Main()
    Application.EnableVisualStyles()
    Application.Run(New LayoutForm)
  End Sub

End Module
