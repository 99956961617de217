Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NorvoTor.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property lightoff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lightoff", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lighton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lighton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_fill() As String
            Get
                Return ResourceManager.GetString("map_base_fill", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_fill2() As String
            Get
                Return ResourceManager.GetString("map_base_fill2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_json() As String
            Get
                Return ResourceManager.GetString("map_base_json", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_json1() As String
            Get
                Return ResourceManager.GetString("map_base_json1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_labels() As String
            Get
                Return ResourceManager.GetString("map_base_labels", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_line() As String
            Get
                Return ResourceManager.GetString("map_base_line", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base_point() As String
            Get
                Return ResourceManager.GetString("map_base_point", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base2_json() As String
            Get
                Return ResourceManager.GetString("map_base2_json", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_base2_json1() As String
            Get
                Return ResourceManager.GetString("map_base2_json1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_scene3d_json() As String
            Get
                Return ResourceManager.GetString("map_scene3d_json", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property map_tiles() As String
            Get
                Return ResourceManager.GetString("map_tiles", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tile_json() As String
            Get
                Return ResourceManager.GetString("tile_json", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
