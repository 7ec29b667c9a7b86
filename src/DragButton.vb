''' <summary>
''' A tile control that holds one item's catalogue data (caption, part number, color, level) and its
''' placement state, and shows that state by changing its back color, background image and the
''' status icon in picOption. The mouse handlers on its four edge lines, its picOption box and its
''' own surface re-raise their events as this class's own MouseDown, MouseMove, MouseUp and
''' MouseLeave events, so one set of handlers on the tile covers clicks anywhere on it. Set Placed
''' before Complete, because Complete reads Placed to choose the icon and Placed does not refresh
''' it.
''' </summary>
Public Class DragButton

  Public Enum PanelLocations
    None_TL = 0
    Outside = 1
    Inside = 2
  End Enum
  Public Enum PlacementConstants
    Place_Default = 0
    Place_NotOK = 1
    Place_OK = 2
  End Enum

  Public TileON_Counter As Integer
  Public GTable_Counter As Integer
  Public TileON_Level() As Integer
  Public TileOptions As String 'Holds settings for user selected options of items
  Public TileOptionDescriptions As String 'Holds settings for Items options description or name

  Private Tile_complete As Boolean
  Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
  Public Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
  Public Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
  Public Event MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
  Public Event Resize(ByVal sender As Object, ByVal e As System.EventArgs)
  Public Event Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
  Private Tile_Index As Short
  Private Tile_Caption As String
  Private Tile_ACAD_Color As String
  Private Tile_StackOnLevel As Short
  Private Tile_Level As Short
  Private Tile_PartNumber As String
  Private Tile_Placed As Boolean
  Private Tile_PlaceLeft As Integer
  Private Tile_PlaceTop As Integer
  Private Tile_PlaceLevel As Short
  Private Tile_PlaceLocation As PanelLocations
  Private Tile_Location As PanelLocations
  Private Tile_Placeable As PlacementConstants
  Private Tile_Placed_Location As Point
  Private Tile_Color As Color
  Private Tile_Image As Image
  Private Tile_StackOnLevelSTR As String
  Private Tile_Bottom As Integer

  ''' <summary>
  ''' Updates the icon only when it is set. While Placed is True, False shows the Incomplete image
  ''' and True shows the Complete image. While Placed is False the icon is cleared whatever the
  ''' value. Changing Placed afterwards leaves the old icon until Complete is assigned again.
  ''' </summary>
  Public Property Complete() As Boolean
    Get
      Return Tile_complete
    End Get
    Set(ByVal value As Boolean)
      Tile_complete = value
      ' The Else belongs to the inner If, so this line acts only on placed tiles.
      If Placed = True Then If value = False Then Me.picOption.Image = My.Resources.Incomplete Else Me.picOption.Image = My.Resources.Complete
      If Placed = False Then Me.picOption.Image = Nothing
    End Set
  End Property
  ''' <summary>
  ''' Drives the drag feedback color. Default restores the stored ButtonColor. NotOK and OK paint
  ''' fixed red or green tints and clear the picture.
  ''' </summary>
  Public Property Placeable() As PlacementConstants
    Get
      Return Tile_Placeable

    End Get
    Set(ByVal value As PlacementConstants)
      Tile_Placeable = value

      Select Case value
        ' This restores the color only; a picture cleared by NotOK or OK stays cleared until
        ' Picture is set again.
        Case PlacementConstants.Place_Default
          Me.BackColor = ButtonColor
        Case PlacementConstants.Place_NotOK
          ' RGB packs red in the low byte, so (255,128,128) gives 255 + 128*256 + 128*65536 =
          ' 8421631, which FromOle turns back into a Color.
          Me.BackColor = ColorTranslator.FromOle(RGB(255, 128, 128))
          Me.Picture = Nothing
        Case PlacementConstants.Place_OK
          Me.BackColor = ColorTranslator.FromOle(RGB(128, 255, 128))
          Me.Picture = Nothing
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Keeps the image in Tile_Image and also shows it as the control's BackgroundImage, so the
  ''' getter returns what is displayed until Placeable clears it.
  ''' </summary>
  Public Property Picture() As Image
    Get
      Return Tile_Image

    End Get
    Set(ByVal value As Image)
      Tile_Image = value
      Me.BackgroundImage = value
    End Set
  End Property
  ''' <summary>
  ''' The color is stored apart from BackColor so Place_Default can restore it after the red or
  ''' green placement tints have overwritten BackColor.
  ''' </summary>
  Public Property ButtonColor() As Color
    Get
      Return Tile_Color

    End Get
    Set(ByVal value As Color)
      Tile_Color = value
      Me.BackColor = value
    End Set
  End Property
 
  ''' <summary>
  ''' Plain storage with no side effects. It is kept separate from PlacedLocation, so where the tile
  ''' is now and where it was placed can differ.
  ''' </summary>
  Public Property PanelLocation() As PanelLocations
    Get
      Return Tile_Location

    End Get
    Set(ByVal value As PanelLocations)
      Tile_Location = value
    End Set
  End Property
  Public Property PlacedLocation() As PanelLocations
    Get
      Return Tile_PlaceLocation

    End Get
    Set(ByVal value As PanelLocations)
      Tile_PlaceLocation = value
    End Set
  End Property
  Public Property Index() As Short
    Get
      Return Tile_Index

    End Get
    Set(ByVal value As Short)
      Tile_Index = value
    End Set
  End Property

  Public Property Caption() As String
    Get
      Return Tile_Caption

    End Get
    Set(ByVal value As String)
      Tile_Caption = value
    End Set
  End Property
  Public Property ACADColor() As String
    Get
      Return Tile_ACAD_Color

    End Get
    Set(ByVal value As String)
      Tile_ACAD_Color = value
    End Set
  End Property
  ''' <summary>
  ''' Also builds the display text: 0 gives "Base", and 3 gives "Add-On 3". The text is built only
  ''' here.
  ''' </summary>
  Public Property StackOnLevel() As Short
    Get
      Return Tile_StackOnLevel

    End Get
    Set(ByVal value As Short)
      If value = 0 Then
        Tile_StackOnLevelSTR = "Base"
      Else
        Tile_StackOnLevelSTR = "Add-On " & value
      End If
      Tile_StackOnLevel = value
    End Set
  End Property
  ''' <summary>
  ''' Returns Nothing until StackOnLevel has been assigned at least once, because
  ''' Tile_StackOnLevelSTR has no initial value.
  ''' </summary>
  Public ReadOnly Property tStackOnLevelSTR() As String
    Get
      Return Tile_StackOnLevelSTR
    End Get
  End Property
  Public Property Level() As Short
    Get
      Return Tile_Level

    End Get
    Set(ByVal value As Short)
      Tile_Level = value
    End Set
  End Property
  ''' <summary>
  ''' Plain stored value. Like the other Placed* properties, it is not checked against Placed, Level
  ''' or the control's actual Left and Top.
  ''' </summary>
  Public Property PlacedLevel() As Short
    Get
      Return Tile_PlaceLevel

    End Get
    Set(ByVal value As Short)
      Tile_PlaceLevel = value
    End Set
  End Property
  Public Property PartNumber() As String
    Get
      Return Tile_PartNumber

    End Get
    Set(ByVal value As String)
      Tile_PartNumber = value
    End Set
  End Property
  Public Property Placed() As Boolean
    Get
      Return Tile_Placed

    End Get
    Set(ByVal value As Boolean)
      Tile_Placed = value
    End Set
  End Property
  Public Property PlacedLeft() As Integer
    Get
      Return Tile_PlaceLeft

    End Get
    Set(ByVal value As Integer)
      Tile_PlaceLeft = value
    End Set
  End Property
  Public Property PlacedTop() As Integer
    Get
      Return Tile_PlaceTop

    End Get
    Set(ByVal value As Integer)
      Tile_PlaceTop = value
    End Set
  End Property
  Public Property TileBottom() As Integer
    Get
      Return Tile_Bottom

    End Get
    Set(ByVal value As Integer)
      Tile_Bottom = value
    End Set
  End Property

  ''' <summary>
  ''' Replacing sender with Me makes listeners see the tile rather than the edge line that was
  ''' clicked. Every child handler below follows the same pattern for its event.
  ''' </summary>
  Private Sub lnBottom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnBottom.MouseDown
    sender = Me
    RaiseEvent MouseDown(sender, e)
  End Sub

  Private Sub lnLeft_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnLeft.MouseDown
    sender = Me
    RaiseEvent MouseDown(sender, e)
  End Sub

  Private Sub lnRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnRight.MouseDown
    sender = Me
    RaiseEvent MouseDown(sender, e)
  End Sub

  Private Sub lnTop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnTop.MouseDown
    sender = Me
    RaiseEvent MouseDown(sender, e)
  End Sub

  ''' <summary>
  ''' The status icon covers part of the tile, so its clicks are forwarded too; without this,
  ''' pressing on the icon would not start a drag.
  ''' </summary>
  Private Sub picOption_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picOption.MouseDown
    sender = Me
    RaiseEvent MouseDown(sender, e)
  End Sub

  ''' <summary>
  ''' Leaving a child element is reported as leaving the tile, so listeners may get this event while
  ''' the pointer is still over the tile's own surface.
  ''' </summary>
  Private Sub picOption_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picOption.MouseLeave
    sender = Me
    RaiseEvent MouseLeave(sender, e)
  End Sub

  Private Sub lnBottom_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnBottom.MouseLeave
    sender = Me
    RaiseEvent MouseLeave(sender, e)
  End Sub

  Private Sub lnBottom_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnBottom.MouseMove
    sender = Me
    RaiseEvent MouseMove(sender, e)
  End Sub

  Private Sub lnLeft_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnLeft.MouseLeave
    sender = Me
    RaiseEvent MouseLeave(sender, e)
  End Sub

  Private Sub lnLeft_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnLeft.MouseMove
    sender = Me
    RaiseEvent MouseMove(sender, e)

  End Sub

  Private Sub lnRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnRight.MouseLeave
    sender = Me
    RaiseEvent MouseLeave(sender, e)
  End Sub

  Private Sub lnRight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnRight.MouseMove
    sender = Me
    RaiseEvent MouseMove(sender, e)
  End Sub

  Private Sub lnTop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnTop.MouseLeave
    sender = Me
    RaiseEvent MouseLeave(sender, e)
  End Sub

  Private Sub lnTop_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnTop.MouseMove
    sender = Me
    RaiseEvent MouseMove(sender, e)

  End Sub
  Private Sub picOption_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picOption.MouseMove
    sender = Me
    RaiseEvent MouseMove(sender, e)
  End Sub

  Private Sub lnBottom_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnBottom.MouseUp
    sender = Me
    RaiseEvent MouseUp(sender, e)
  End Sub

  Private Sub lnLeft_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnLeft.MouseUp
    sender = Me
    RaiseEvent MouseUp(sender, e)
  End Sub

  Private Sub lnRight_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnRight.MouseUp
    sender = Me
    RaiseEvent MouseUp(sender, e)
  End Sub

  Private Sub lnTop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnTop.MouseUp
    sender = Me
    RaiseEvent MouseUp(sender, e)
  End Sub

  Private Sub picOption_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picOption.MouseUp
    sender = Me
    RaiseEvent MouseUp(sender, e)
  End Sub


  ''' <summary>
  ''' Handles the control's own surface. Only this handler assigns Me to sender; the surface
  ''' handlers below pass sender on as received.
  ''' </summary>
  Public Sub TileButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
    sender = Me
    RaiseEvent MouseDown(sender, e)
  End Sub
  Public Sub TileButton_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
    RaiseEvent MouseUp(sender, e)
   
  End Sub
  Public Sub TileButton_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
    RaiseEvent MouseMove(sender, e)
  End Sub

  ''' <summary>
  ''' Resize and Paint are passed through unchanged as the class's own events, so outside code
  ''' subscribes to them on this class's events.
  ''' </summary>
  Public Sub TileButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    RaiseEvent Resize(sender, e)
  End Sub
  Public Sub TileButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
    RaiseEvent MouseLeave(sender, e)
  End Sub

  Public Sub Tilebutton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
    RaiseEvent Paint(sender, e)
  End Sub
  ''' <summary>
  ''' Me is needed because VB names are not case-sensitive, so a bare Left would mean the parameter.
  ''' Left and Top are assigned one after the other, not as a single bounds change.
  ''' </summary>
  Public Sub TileMove(ByVal left As Integer, ByVal top As Integer)
    Me.Left = left
    Me.Top = top
  End Sub


End Class
