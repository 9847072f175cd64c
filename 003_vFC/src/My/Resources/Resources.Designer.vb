Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("vFC.Resources", GetType(Resources).Assembly)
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
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property Ebony_Ivory() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Ebony_Ivory", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property exitNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("exitNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property exitPress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("exitPress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fontDecreaseNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fontDecreaseNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fontDecreasePress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fontDecreasePress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fontIncreaseNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fontIncreaseNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fontIncreasePress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fontIncreasePress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_eb_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_eb_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_fs_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_fs_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_fs_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_fs_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_ie_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_ie_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_ie_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_ie_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_qa_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_qa_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_qa_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_qa_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_st_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_st_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_st_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_st_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_ts_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_ts_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property full_ts_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("full_ts_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fullNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fullNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fullPress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fullPress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_expo_lb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_expo_lb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_export_details() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_export_details", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_export_lb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_export_lb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_impo_lb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_impo_lb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_import_details() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_import_details", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_import_lb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_import_lb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_prof_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_prof_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_prof_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_prof_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpa1_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpa1_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpa1_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpa1_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpac_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpac_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpac_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpac_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpca_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpca_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpca_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpca_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpex_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpex_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpex_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpex_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpim_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpim_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpim_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpim_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpre_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpre_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ie_qpre_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie_qpre_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property imageNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imageNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property imagePress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imagePress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property magn_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("magn_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property magn_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("magn_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property magn_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("magn_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property norm_fs_gene() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("norm_fs_gene", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property norm_fs_last() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("norm_fs_last", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aaut_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aaut_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aaut_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aaut_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_acti_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_acti_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_adel_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_adel_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_adel_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_adel_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aexp_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aexp_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aexp_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aexp_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aimp_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aimp_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aimp_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aimp_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aren_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aren_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_aren_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_aren_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_crea_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_crea_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_crea_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_crea_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_load_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_load_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_load_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_load_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_pn_cancel_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_pn_cancel_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_pn_cancel_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_pn_cancel_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_pn_set_norm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_pn_set_norm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_pn_set_pres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_pn_set_pres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pm_ques_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pm_ques_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pres_fs_gene() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pres_fs_gene", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pres_fs_last() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pres_fs_last", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property qa_browse_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("qa_browse_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property qa_browse_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("qa_browse_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property qa_close_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("qa_close_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property qa_close_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("qa_close_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property qa_save_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("qa_save_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property qa_save_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("qa_save_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property questionNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("questionNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property questionPress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("questionPress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property restartNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("restartNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property restartPress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("restartPress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property si_close_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("si_close_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property si_close_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("si_close_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property si_close_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("si_close_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_eb_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_eb_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_fs_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_fs_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_fs_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_fs_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_ie_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_ie_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_ie_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_ie_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_qa_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_qa_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_qa_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_qa_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_st_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_st_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_st_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_st_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_ts_min() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_ts_min", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property snap_ts_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_ts_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SourceSansPro_Black() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SourceSansPro_Black", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_answ_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_answ_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_answ_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_answ_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_begi_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_begi_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_begi_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_begi_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_fals_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_fals_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_fals_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_fals_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_true_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_true_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ts_true_press() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ts_true_press", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
