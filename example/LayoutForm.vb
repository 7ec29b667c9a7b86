''' <summary>
''' A layout area and three tiles. A tile is dragged through its relayed mouse events, so a drag
''' that starts on a border label or on the option icon moves it too.
''' </summary>
Public Class LayoutForm
  Inherits Form

  Private ReadOnly layoutPanel As New Panel
  Private dragged As DragButton
  ''' <summary>
  ''' Offset from the tile's top-left corner to the cursor at mouse down, kept so the tile does not
  ''' jump under the cursor while dragged.
  ''' </summary>
  Private grab As Point

  Public Sub New()
    Text = "DragButton example"
    ClientSize = New Size(640, 400)
    layoutPanel.SetBounds(220, 20, 400, 360)
    layoutPanel.BackColor = Color.White
    layoutPanel.BorderStyle = BorderStyle.FixedSingle
    Controls.Add(layoutPanel)
    AddTile("Base cabinet", "BC-100", Color.LightSteelBlue, 20)
    AddTile("Wall unit", "WU-200", Color.Wheat, 90)
    AddTile("Shelf", "SH-300", Color.Plum, 160)
  End Sub

  Private Sub AddTile(ByVal caption As String, ByVal partNumber As String, ByVal color As Color, ByVal top As Integer)
    Dim tile As New DragButton
    tile.Caption = caption
    tile.PartNumber = partNumber
    tile.ButtonColor = color
    tile.TileMove(20, top)
    AddHandler tile.MouseDown, AddressOf Tile_MouseDown
    AddHandler tile.MouseMove, AddressOf Tile_MouseMove
    AddHandler tile.MouseUp, AddressOf Tile_MouseUp
    AddHandler tile.Paint, AddressOf Tile_Paint
    Controls.Add(tile)
    ' Controls added later sit behind earlier ones, so without this the layout panel would cover
    ' any tile dragged over it.
    tile.BringToFront()
  End Sub

  Private Function OverPanel(ByVal tile As DragButton) As Boolean
    ' The whole tile must lie inside the panel; a tile that only partly overlaps it counts as
    ' outside. Both rectangles are in the form's client coordinates.
    Return layoutPanel.Bounds.Contains(tile.Bounds)
  End Function

  Private Sub Tile_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    dragged = sender
    dragged.BringToFront()
    ' MousePosition is in screen coordinates and Left/Top in client coordinates, but the form's
    ' screen offset cancels out in MouseMove. For example, a cursor at (500, 300) over a tile at
    ' (20, 90) gives a grab of (480, 210), and a cursor at (510, 305) then moves the tile to (30,
    ' 95).
    grab = New Point(MousePosition.X - dragged.Left, MousePosition.Y - dragged.Top)
  End Sub

  Private Sub Tile_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    ' Only set between MouseDown and MouseUp, so moves without a press are ignored.
    If dragged Is Nothing Then Return
    dragged.TileMove(MousePosition.X - grab.X, MousePosition.Y - grab.Y)
    If OverPanel(dragged) Then
      dragged.Placeable = DragButton.PlacementConstants.Place_OK
    Else
      dragged.Placeable = DragButton.PlacementConstants.Place_NotOK
    End If
  End Sub

  Private Sub Tile_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    If dragged Is Nothing Then Return
    dragged.Placed = OverPanel(dragged)
    If dragged.Placed Then
      ' Stored relative to the panel: a tile at (250, 60) over the panel at (220, 20) is placed at
      ' (30, 40).
      dragged.PlacedLeft = dragged.Left - layoutPanel.Left
      dragged.PlacedTop = dragged.Top - layoutPanel.Top
    End If
    ' Drops the drag tint, then clears the drag so later moves do nothing until the next press.
    dragged.Placeable = DragButton.PlacementConstants.Place_Default
    dragged.Complete = False
    dragged = Nothing
  End Sub

  Private Sub Tile_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
    Dim tile As DragButton = sender
    ' Draws the caption in the form's font, 6 pixels in from the tile's corner.
    e.Graphics.DrawString(tile.Caption, Font, Brushes.Black, 6, 6)
  End Sub

End Class
