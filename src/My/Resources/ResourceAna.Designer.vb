Namespace My.Resources
    
    '''<summary>
    '''  Class for looking up localized strings etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ResourceAna
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("QuataFen.ResourceAna", GetType(ResourceAna).Assembly)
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
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property analogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("analogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property Branero_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Branero_X", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property DbGrid() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("DbGrid", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property forsam() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("forsam", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property forsam2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("forsam2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property Gard() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Gard", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property hembygd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hembygd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property Hemman() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Hemman", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgÄ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgÄ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgÄ0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgÄ0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgA9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgA9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAdress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAdress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBranero() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBranero", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAnKarta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAnKarta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAnsedel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAnsedel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAnsedel1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAnsedel1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAnsedel2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAnsedel2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAnsedel3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAnsedel3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAnsedel4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAnsedel4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAntabell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAntabell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAntabell1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAntabell1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAntavla() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAntavla", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAntavla1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAntavla1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgArbetstavla() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgArbetstavla", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAttling() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAttling", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAttling1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAttling1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgAttlKarta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgAttlKarta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBakåt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBakåt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBild1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBild1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBildDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBildDown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgbokmärke() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgbokmärke", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBonde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBonde", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBruk() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBruk", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBytaKon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBytaKon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgBytaPlats() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgBytaPlats", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgC1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgC1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgC11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgC11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgC12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgC12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgCopy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgCopy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgDDB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgDDB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgDöda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgDöda", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgDubblett() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgDubblett", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgDubblettRevers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgDubblettRevers", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgE1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgE1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgE11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgE11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgE12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgE12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgEgenLinje() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgEgenLinje", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgF1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgF1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgF11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgF11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgF12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgF12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFacebook() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFacebook", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFadder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFadder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFader() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFader", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFamakt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFamakt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFjaril() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFjaril", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFnr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFnr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFont() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFont", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgForald() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgForald", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFornamn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFornamn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgForsamling() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgForsamling", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFosterbarn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFosterbarn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgFramåt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgFramåt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgGard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgGard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgGo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgGo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHelpContents() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHelpContents", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHelpIndex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHelpIndex", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHelpSearch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHelpSearch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHemman() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHemman", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHjalp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHjalp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHtm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHtm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHtm2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHtm2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgHtml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgHtml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgImport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgImport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgImportAnnan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgImportAnnan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgImportText() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgImportText", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgInmatning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgInmatning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgInst() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgInst", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgInvandrare() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgInvandrare", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgJoker() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgJoker", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgJokerInvers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgJokerInvers", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgJokerRod() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgJokerRod", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgKalender() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgKalender", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgKlick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgKlick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgKnapprad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgKnapprad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgKusin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgKusin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgLaddaom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgLaddaom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgMarkAllt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgMarkAllt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgMemo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgMemo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgMinnesAnt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgMinnesAnt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgModer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgModer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgMultiSok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgMultiSok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNamn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNamn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNamn1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNamn1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNotis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNotis", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNyBas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNyBas", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNyDotter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNyDotter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNyKatalog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNyKatalog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNyMake() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNyMake", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNyPerson() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNyPerson", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgNySon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgNySon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgOK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgOK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgOm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgOm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgOppna() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgOppna", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgOrt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgOrt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPdf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPdf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPerson() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPerson", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPicture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPicture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPil() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPil", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPilNed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPilNed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPilUpp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPilUpp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPnr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPnr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgPrast() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgPrast", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRedhand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRedhand", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgReferens() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgReferens", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRefgard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRefgard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgReftext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgReftext", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRefweb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRefweb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRelation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRelation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRelationSvart() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRelationSvart", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRensa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRensa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRuthojd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRuthojd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgRutvidd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgRutvidd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSeglare() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSeglare", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSidInst() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSidInst", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSidInst1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSidInst1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSingel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSingel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSingelRevers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSingelRevers", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSokPerson() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSokPerson", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgsoktext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgsoktext", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSoldat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSoldat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSolfjader() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSolfjader", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSortfall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSortfall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSortstig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSortstig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgspara() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgspara", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSparaBokmärke() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSparaBokmärke", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStamtabell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStamtabell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStamtabell1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStamtabell1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStamtavla() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStamtavla", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStamtavla1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStamtavla1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStang() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStang", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStatistik() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStatistik", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgStorlek() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgStorlek", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgSverige() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgSverige", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgT0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgT0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgTabell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgTabell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgTelefon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgTelefon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgText() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgText", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgToggla() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgToggla", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgTorp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgTorp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgTummar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgTummar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgTxtFonster() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgTxtFonster", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgTxtHamta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgTxtHamta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgUnderhall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgUnderhall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgUtvandrare() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgUtvandrare", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgValjPerson() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgValjPerson", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgVigsel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgVigsel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgVigtext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgVigtext", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgVisaBild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgVisaBild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgWWW() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgWWW", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property jpgYrke() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("jpgYrke", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property kalender() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("kalender", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property Klick() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Klick", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property multisok() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("multisok", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property namn() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("namn", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property relation() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("relation", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sok() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sok", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sokBild() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sokBild", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sokFadder() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sokFadder", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sokFamilj() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sokFamilj", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sokForald() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sokForald", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property soktext() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("soktext", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sokVigsel() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sokVigsel", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property Soldat() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Soldat", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property sortering() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sortering", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property statistik() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("statistik", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property table() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("table", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property underhåll() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("underhåll", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property utforskaren() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("utforskaren", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property vigde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("vigde", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property www() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("www", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property X() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("X", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public Shared ReadOnly Property Yrke() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Yrke", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Class
End Namespace
