Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The project's resources (Resources.resx), looked up by name.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  The image on the wizard's pages.
        '''</summary>
        Friend ReadOnly Property e() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("e"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
