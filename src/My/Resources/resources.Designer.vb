Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MelleRia.Resources", GetType(Resources).Assembly)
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
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_D_OpenFolder_Current_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_D_OpenFolder_Current_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_D_TagRemove_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_D_TagRemove_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_D_TagRemoveGeom_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_D_TagRemoveGeom_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_L_OpenFolder_Current_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_L_OpenFolder_Current_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_L_TagObject_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_L_TagObject_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_L_TagObject_321() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_L_TagObject_321", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_L_TagRemove_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_L_TagRemove_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _01_L_TagRemoveEarth_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_01_L_TagRemoveEarth_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_D_AddFences_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_D_AddFences_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_D_FencesAddData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_D_FencesAddData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_D_FencesDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_D_FencesDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_D_FencesToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_D_FencesToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_D_TagFences_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_D_TagFences_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_D_TagRemove_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_D_TagRemove_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_AddFences_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_AddFences_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_FencesAddData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_FencesAddData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_FencesDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_FencesDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_FencesToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_FencesToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_TagFences_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_TagFences_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_TagRemove_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_TagRemove_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _02_L_WidthOffsetLines_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_02_L_WidthOffsetLines_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_AddTrafficSigns_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_AddTrafficSigns_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Alignments3Dto2D_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Alignments3Dto2D_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_GetTag_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_GetTag_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Poly2DElevation_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Poly2DElevation_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_RoadMarkings1_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_RoadMarkings1_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_RoadMarkings2_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_RoadMarkings2_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Tag_2D_Align_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Tag_2D_Align_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Tag_2D_SlopeBack_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Tag_2D_SlopeBack_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Tag_2D_SlopeTop_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Tag_2D_SlopeTop_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Tag_3D_Align_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Tag_3D_Align_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Tag_3D_SlopeBack_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Tag_3D_SlopeBack_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_Tag_3D_SlopeTop_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_Tag_3D_SlopeTop_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagAlign_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagAlign_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagAlign_3D_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagAlign_3D_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagAlignBack_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagAlignBack_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagSlopeBack_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagSlopeBack_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagSlopeBack_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagSlopeBack_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagSlopeTop_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagSlopeTop_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagSlopeTop_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagSlopeTop_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TagTrafficSigns_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TagTrafficSigns_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TrafficSignsAddData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TrafficSignsAddData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TrafficSignsDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TrafficSignsDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_D_TrafficSignsToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_D_TrafficSignsToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_AddTrafficSigns_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_AddTrafficSigns_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Alignments3Dto2D_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Alignments3Dto2D_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_GetTag_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_GetTag_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Kerbs_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Kerbs_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Poly2DElevation_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Poly2DElevation_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_RoadMarkings1_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_RoadMarkings1_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_RoadMarkings2_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_RoadMarkings2_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Tag_2D_Align_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Tag_2D_Align_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Tag_2D_SlopeBack_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Tag_2D_SlopeBack_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Tag_2D_SlopeTop_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Tag_2D_SlopeTop_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Tag_3D_SlopeBack_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Tag_3D_SlopeBack_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Tag_3D_SlopeTop_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Tag_3D_SlopeTop_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_Tag_Hazards_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_Tag_Hazards_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagAlign_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagAlign_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagAlign_3D_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagAlign_3D_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagAlignBack_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagAlignBack_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagLine1_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagLine1_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagSlopeBack_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagSlopeBack_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagSlopeBack_3D_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagSlopeBack_3D_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagSlopeTop_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagSlopeTop_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagSlopeTop_3D_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagSlopeTop_3D_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TagTrafficSigns_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TagTrafficSigns_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TrafficSignsAddData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TrafficSignsAddData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TrafficSignsDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TrafficSignsDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _03_L_TrafficSignsToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_03_L_TrafficSignsToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_DeleteHazards_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_DeleteHazards_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_PolyDim_Defaults_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_PolyDim_Defaults_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_PolyDim_Delete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_PolyDim_Delete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_PolyDim_Offset_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_PolyDim_Offset_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_ReportToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_ReportToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_Tag_Hazards_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_Tag_Hazards_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_D_WidthOffsetLines_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_D_WidthOffsetLines_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_DeleteHazards_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_DeleteHazards_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_PolyDim_Defaults_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_PolyDim_Defaults_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_PolyDim_Delete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_PolyDim_Delete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_PolyDim_Offset_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_PolyDim_Offset_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_ReportToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_ReportToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_Tag_Hazards_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_Tag_Hazards_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _04_L_WidthOffsetLines_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_04_L_WidthOffsetLines_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_CheckStartEnd_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_CheckStartEnd_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_CriticalSlope_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_CriticalSlope_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_DeleteEarthworks_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_DeleteEarthworks_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_DeleteEarthworksConst_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_DeleteEarthworksConst_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_Earthworks_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_Earthworks_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_Earthworks_Check_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_Earthworks_Check_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_EarthworksToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_EarthworksToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_D_GetBackPoints_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_D_GetBackPoints_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_CheckStartEnd_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_CheckStartEnd_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_CriticalSlope_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_CriticalSlope_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_CriticalSlopeDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_CriticalSlopeDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_DeleteEarthworks_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_DeleteEarthworks_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_DeleteEarthworksConst_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_DeleteEarthworksConst_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_Earthworks_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_Earthworks_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_Earthworks_Check_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_Earthworks_Check_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_GetBackPoints_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_GetBackPoints_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _05_L_ReportToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_05_L_ReportToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_01_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_01_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_02_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_02_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_03_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_03_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_04_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_04_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_05_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_05_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_06_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_06_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_DeleteKerbs_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_DeleteKerbs_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_Kerbs_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_Kerbs_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_Kerbs_AddData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_Kerbs_AddData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_KerbsToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_KerbsToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_D_VergeWidths_Check_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_D_VergeWidths_Check_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_01_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_01_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_02_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_02_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_03_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_03_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_04_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_04_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_05_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_05_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_06_NoKerb_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_06_NoKerb_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_DeleteKerbs_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_DeleteKerbs_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_Kerbs_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_Kerbs_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_Kerbs_AddData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_Kerbs_AddData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_KerbsToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_KerbsToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _06_L_VergeWidths_Check_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_06_L_VergeWidths_Check_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_DefaultsOutput_Colour_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_DefaultsOutput_Colour_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_DeleteVergeWidths_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_DeleteVergeWidths_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_HighlightObject_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_HighlightObject_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_OutputFromCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_OutputFromCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_PointToLength_Defaults_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_PointToLength_Defaults_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_PointToLength_Delete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_PointToLength_Delete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_PointToSingle_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_PointToSingle_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_ReportToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_ReportToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_D_VergeWidths_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_D_VergeWidths_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_DefaultsOutput_Colour_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_DefaultsOutput_Colour_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_DeleteVergeWidths_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_DeleteVergeWidths_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_HighlightObject_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_HighlightObject_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_OutputFromCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_OutputFromCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_PointToLength_Defaults_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_PointToLength_Defaults_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_PointToLength_Delete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_PointToLength_Delete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_PointToSingle_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_PointToSingle_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_ReportToCsv_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_ReportToCsv_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _07_L_VergeWidths_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_07_L_VergeWidths_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_D_LicenceSpring_Check_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_D_LicenceSpring_Check_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_D_LicenceSpring_Login_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_D_LicenceSpring_Login_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_D_LicenceSpring_Release_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_D_LicenceSpring_Release_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_D_OutputDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_D_OutputDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_D_OutputRrrap_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_D_OutputRrrap_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_L_LicenceSpring_Check_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_L_LicenceSpring_Check_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_L_LicenceSpring_Login_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_L_LicenceSpring_Login_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_L_LicenceSpring_Release_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_L_LicenceSpring_Release_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_L_OutputDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_L_OutputDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _08_L_OutputRrrap_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_08_L_OutputRrrap_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_About_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_About_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_Annotation_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_Annotation_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_AnnotationDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_AnnotationDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_DeleteAllData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_DeleteAllData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_Help_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_Help_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_HighlightObject_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_HighlightObject_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_PurgeAll_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_PurgeAll_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_TextToLevel_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_TextToLevel_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_D_ThemeSwap_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_D_ThemeSwap_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_About_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_About_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_AllOn_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_AllOn_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_Annotation_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_Annotation_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_AnnotationDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_AnnotationDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_DeleteAllData_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_DeleteAllData_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_EarthworksOn_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_EarthworksOn_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_Help_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_Help_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_ObstructionsOn_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_ObstructionsOn_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_PurgeAll_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_PurgeAll_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_TextToLevel_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_TextToLevel_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _09_L_ThemeSwap_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_09_L_ThemeSwap_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_GetTileOutlines_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_GetTileOutlines_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_OS_1000_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_OS_1000_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_OS_MasterMap_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_OS_MasterMap_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_OS_Path_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_OS_Path_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_Ribbon_Earthworks_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_Ribbon_Earthworks_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_Ribbon_Hazard_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_Ribbon_Hazard_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_Ribbon_Hazards_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_Ribbon_Hazards_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_Ribbon_Output_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_Ribbon_Output_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_Ribbon_Tools_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_Ribbon_Tools_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_D_Ribbon_Tools_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_D_Ribbon_Tools_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_GetTileOutlines_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_GetTileOutlines_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_OS_1000_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_OS_1000_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_OS_MasterMap_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_OS_MasterMap_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_OS_Path_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_OS_Path_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_Ribbon_Earthworks_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_Ribbon_Earthworks_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_Ribbon_Hazard_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_Ribbon_Hazard_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_Ribbon_Hazards_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_Ribbon_Hazards_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_Ribbon_Output_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_Ribbon_Output_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_Ribbon_Tools_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_Ribbon_Tools_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _10_L_Ribbon_Tools_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10_L_Ribbon_Tools_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dlgbmp___1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dlgbmp - 1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Login_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Login_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Login_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Login_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Login_21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Login_21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Login_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Login_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Point_To_Length___01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Point To Length - 01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Point_To_Length___011() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Point To Length - 011", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DRAROVIO_Hazards_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DRAROVIO_Hazards_48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
