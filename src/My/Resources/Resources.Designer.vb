Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WindowsApplication1.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to O arquivo de localização está vázio ou a aplicação não tem as permissões necessárias para acessar o arquivo..
        '''</summary>
        Friend ReadOnly Property arqinexist() As String
            Get
                Return ResourceManager.GetString("arqinexist", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to As listas de bullet points criadas possuem o nome com _ antes do };.
        '''</summary>
        Friend ReadOnly Property criaslb() As String
            Get
                Return ResourceManager.GetString("criaslb", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to As listas de bullet points criadas possuem o nome contendo o texto digitado acima depois }.
        '''</summary>
        Friend ReadOnly Property criaslbcontenha() As String
            Get
                Return ResourceManager.GetString("criaslbcontenha", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to As listas de bullet points criadas possuem o nome contendo o texto digitado acima no final..
        '''</summary>
        Friend ReadOnly Property criaslbcontenhafim() As String
            Get
                Return ResourceManager.GetString("criaslbcontenhafim", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property driv() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("driv", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property paberta() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("paberta", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property pfechada() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("pfechada", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property redesenha() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("redesenha", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Selecione uma pasta!.
        '''</summary>
        Friend ReadOnly Property selecionepasta() As String
            Get
                Return ResourceManager.GetString("selecionepasta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar To As listas de bullet points serão criadas do arquivo de origem.
        '''</summary>
        Friend ReadOnly Property selecioneslb() As String
            Get
                Return ResourceManager.GetString("selecioneslb", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Os SlideDeck serão criados do arquivo de origem..
        '''</summary>
        Friend ReadOnly Property selecionesld() As String
            Get
                Return ResourceManager.GetString("selecionesld", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to As listas de bullet points são separadas de todos os SlideDecks.
        '''</summary>
        Friend ReadOnly Property slbexplode() As String
            Get
                Return ResourceManager.GetString("slbexplode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Os Slides foram salvos aqui:.
        '''</summary>
        Friend ReadOnly Property sldsalvo() As String
            Get
                Return ResourceManager.GetString("sldsalvo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SLIDEDECK SELECIONADOS{}LISTAS DE BULLET POINTS SELECIONADAS.
        '''</summary>
        Friend ReadOnly Property selecionesldslb() As String
            Get
                Return ResourceManager.GetString("selecionesldslb", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Slide Antigo.
        '''</summary>
        Friend ReadOnly Property slideantigo() As String
            Get
                Return ResourceManager.GetString("slideantigo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SLIDEDECK.
        '''</summary>
        Friend ReadOnly Property slides() As String
            Get
                Return ResourceManager.GetString("slides", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property viewer() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("viewer", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zmais() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zmais", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zmenos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zmenos", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
