Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SyraRia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property credit_cards() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("credit_cards"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property door_exit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("door_exit"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inbox_empty() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inbox_empty"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property information() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("information"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tools"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
