Namespace My.Resources

  ''' <summary>
  ''' The project's resources: the option icon's Complete and Incomplete images.
  ''' </summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
  Friend Module Resources

    Private resourceMan As Global.System.Resources.ResourceManager

    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
      Get
        If resourceMan Is Nothing Then
          resourceMan = New Global.System.Resources.ResourceManager("DragButtonLib.Resources", GetType(Resources).Assembly)
        End If
        Return resourceMan
      End Get
    End Property

    Friend ReadOnly Property Complete() As System.Drawing.Bitmap
      Get
        Return CType(ResourceManager.GetObject("Complete"), System.Drawing.Bitmap)
      End Get
    End Property

    Friend ReadOnly Property Incomplete() As System.Drawing.Bitmap
      Get
        Return CType(ResourceManager.GetObject("Incomplete"), System.Drawing.Bitmap)
      End Get
    End Property
  End Module
End Namespace
