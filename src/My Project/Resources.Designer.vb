Namespace My.Resources

    '''<summary>
    '''  A strongly typed resource class for looking up the program's images.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ispprog0._1c1.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property isp_logo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("isp_logo"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
