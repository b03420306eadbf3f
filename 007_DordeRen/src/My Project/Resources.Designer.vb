Namespace My.Resources

    ''' <summary>The project's resources (My Project/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("DordeRen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>The hand cursor shown over a device of the network diagram (a .cur file).</summary>
        Friend ReadOnly Property Hand() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Hand"), Byte())
            End Get
        End Property
    End Module
End Namespace
