Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the images of My Project\Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SoltaTro.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Errore() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Errore"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freccia() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Freccia"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Linea() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Linea"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Step_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Step_1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Step_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Step_2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Step_3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Step_3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Step_4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Step_4"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
