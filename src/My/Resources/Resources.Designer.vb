Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Clasă de resurse tipizată, pentru căutarea șirurilor localizate etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returnează instanța ResourceManager în cache utilizată de această clasă.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DrasaVo.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Suprascrie proprietatea CurrentUICulture a thread-ului curent pentru toate
        '''  căutările de resurse utilizând această clasă de resurse tipizată.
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
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirmLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirmLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key_Security() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_Security", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Main_Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Main_Logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Module_Software() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Module_Software", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader03_Static() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader03_Static", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader04_static() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader04_static", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader06() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader06", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader07() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader07", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Caută o resursă localizată de tip System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property preloader08() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preloader08", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
