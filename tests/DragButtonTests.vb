Imports System.Reflection

Public Class DragButtonTests

  ' Raises a control's own event the way Windows Forms does, through its protected On... method.
  Private Shared Sub Fire(ByVal target As Control, ByVal name As String, ByVal e As EventArgs)
    ' The name must match a protected Control method such as OnMouseDown; any other name makes
    ' GetMethod return Nothing, and the Invoke call then throws.
    GetType(Control).GetMethod("On" & name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
  End Sub

  ' Wires a caller's handlers to the tile's events; each records the event's name, marked when the
  ' sender is not the tile.
  Private Shared Function Listen(ByVal tile As DragButton) As List(Of String)
    ' The tests compare this list as an exact sequence, so a relayed event heard twice or with a
    ' child as sender makes the assertion fail.
    Dim heard As New List(Of String)
    AddHandler tile.MouseDown, Sub(s, e) heard.Add(If(s Is tile, "MouseDown", "MouseDown from " & s.Name))
    AddHandler tile.MouseMove, Sub(s, e) heard.Add(If(s Is tile, "MouseMove", "MouseMove from " & s.Name))
    AddHandler tile.MouseUp, Sub(s, e) heard.Add(If(s Is tile, "MouseUp", "MouseUp from " & s.Name))
    AddHandler tile.MouseLeave, Sub(s, e) heard.Add(If(s Is tile, "MouseLeave", "MouseLeave from " & s.Name))
    AddHandler tile.Resize, Sub(s, e) heard.Add(If(s Is tile, "Resize", "Resize from " & s.Name))
    AddHandler tile.Paint, Sub(s, e) heard.Add(If(s Is tile, "Paint", "Paint from " & s.Name))
    Return heard
  End Function

  Private Shared Function PixelOf(ByVal image As Image) As Color
    ' Casts to Bitmap, so the image must be a Bitmap of at least 8 by 8 pixels.
    Return CType(image, Bitmap).GetPixel(7, 7)
  End Function

  <Fact>
  Public Sub NewTileLaysOutBorderLabelsAndOptionIcon()
    Dim tile As New DragButton
    ' Four border labels plus the option icon.
    Assert.Equal(5, tile.Controls.Count)
    ' Light top and left edges with dark bottom and right edges.
    Assert.Equal(Color.White, tile.lnTop.BackColor)
    Assert.Equal(Color.White, tile.lnLeft.BackColor)
    Assert.Equal(Color.Black, tile.lnBottom.BackColor)
    Assert.Equal(Color.Black, tile.lnRight.BackColor)
    Assert.Equal(DockStyle.Top, tile.lnTop.Dock)
    Assert.Equal(DockStyle.Right, tile.lnRight.Dock)
    Assert.Same(tile, tile.picOption.Parent)
  End Sub

  <Fact>
  Public Sub CompleteShowsItsIconOnlyOnAPlacedTile()
    Dim tile As New DragButton
    tile.Placed = True
    tile.Complete = True
    Dim complete As Color = PixelOf(tile.picOption.Image)
    tile.Complete = False
    Dim incomplete As Color = PixelOf(tile.picOption.Image)
    ' On a placed tile, the complete and incomplete states show different icons, and switching
    ' back to complete shows the first icon again.
    Assert.NotEqual(complete.ToArgb(), incomplete.ToArgb())
    tile.Complete = True
    Assert.Equal(complete, PixelOf(tile.picOption.Image))

    tile.Placed = False
    tile.Complete = True
    ' An unplaced tile shows no icon but still keeps the Complete value it was given.
    Assert.Null(tile.picOption.Image)
    Assert.True(tile.Complete)
  End Sub

  <Fact>
  Public Sub PlaceableTintsAndDefaultRestoresButtonColor()
    Dim tile As New DragButton
    Dim picture As New Bitmap(4, 4)
    tile.ButtonColor = Color.Khaki
    Assert.Equal(Color.Khaki, tile.BackColor)

    tile.Picture = picture
    Assert.Same(picture, tile.BackgroundImage)
    tile.Placeable = DragButton.PlacementConstants.Place_NotOK
    ' Compared with ToArgb because Color equality also compares names, not only the colour value.
    Assert.Equal(Color.FromArgb(255, 128, 128).ToArgb(), tile.BackColor.ToArgb())
    Assert.Null(tile.BackgroundImage)

    tile.Picture = picture
    tile.Placeable = DragButton.PlacementConstants.Place_OK
    Assert.Equal(Color.FromArgb(128, 255, 128).ToArgb(), tile.BackColor.ToArgb())
    ' Placeable tints drop the tile's picture, so Picture has to be set again before each tint is
    ' checked.
    Assert.Null(tile.Picture)

    tile.Placeable = DragButton.PlacementConstants.Place_Default
    ' Place_Default restores the ButtonColor that the tints replaced.
    Assert.Equal(Color.Khaki, tile.BackColor)
  End Sub

  <Fact>
  Public Sub StackOnLevelNamesBaseAndAddOns()
    Dim tile As New DragButton
    tile.StackOnLevel = 0
    ' Level 0 is named "Base"; any other level n is named "Add-On n", as with 3 here.
    Assert.Equal("Base", tile.tStackOnLevelSTR)
    tile.StackOnLevel = 3
    Assert.Equal("Add-On 3", tile.tStackOnLevelSTR)
  End Sub

  <Fact>
  Public Sub MouseEventsOfChildrenAndTileReachTheCallersHandlers()
    Dim tile As New DragButton
    Dim heard As List(Of String) = Listen(tile)
    Dim mouse As New MouseEventArgs(MouseButtons.Left, 1, 2, 3, 0)
    ' Each of the six sources is checked with each of the four events. Every event must reach the
    ' caller's handlers exactly once, with the tile as sender.
    For Each child As Control In New Control() {tile.lnTop, tile.lnLeft, tile.lnRight, tile.lnBottom, tile.picOption, tile}
      For Each name As String In New String() {"MouseDown", "MouseMove", "MouseUp", "MouseLeave"}
        heard.Clear()
        ' MouseLeave takes plain EventArgs, not mouse arguments.
        Fire(child, name, If(name = "MouseLeave", EventArgs.Empty, mouse))
        Assert.Equal(New String() {name}, heard)
      Next
    Next
  End Sub

  <Fact>
  Public Sub ResizeAndPaintReachTheCallersHandlers()
    Dim tile As New DragButton
    Dim heard As List(Of String) = Listen(tile)
    ' Changing the width raises Resize, which must be heard before the Paint fired below.
    tile.Width = 200
    ' The bitmap and its Graphics exist only for this paint call and are disposed right after it.
    Using canvas As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(canvas)
      Fire(tile, "Paint", New PaintEventArgs(g, New Rectangle(0, 0, 10, 10)))
    End Using
    Assert.Equal(New String() {"Resize", "Paint"}, heard)
  End Sub

  <Fact>
  Public Sub TileMoveMovesTheTile()
    Dim tile As New DragButton
    tile.TileMove(40, 25)
    Assert.Equal(New Point(40, 25), tile.Location)
  End Sub
End Class
