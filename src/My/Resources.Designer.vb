Namespace My.Resources

    ''' <summary>
    ''' The project's images, read from My\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("AifAggregator.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The credit note template (a blank placeholder).
        ''' </summary>
        Friend ReadOnly Property CreditImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CreditImage"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The main window's logo (a blank placeholder).
        ''' </summary>
        Friend ReadOnly Property TelsaLioLogo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TelsaLioLogo"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
