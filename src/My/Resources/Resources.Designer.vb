Option Strict On
Option Explicit On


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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GX6000PID.Resources", GetType(Resources).Assembly)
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
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Down", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Download() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Download", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Empty() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Empty", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Export", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Import", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Left", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property openfolderHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("openfolderHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Right", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to EN.
        '''</summary>
        Friend ReadOnly Property STRING_000() As String
            Get
                Return ResourceManager.GetString("STRING_000", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Friend ReadOnly Property STRING_001() As String
            Get
                Return ResourceManager.GetString("STRING_001", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Checksum error. Please retry to read again, or turn of the [Detector OFF] button and then push [ENT] key. Then restart the operation again from [Edit Gas List].
        '''</summary>
        Friend ReadOnly Property STRING_002() As String
            Get
                Return ResourceManager.GetString("STRING_002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gas.
        '''</summary>
        Friend ReadOnly Property STRING_003() As String
            Get
                Return ResourceManager.GetString("STRING_003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete the selected gas?.
        '''</summary>
        Friend ReadOnly Property STRING_004() As String
            Get
                Return ResourceManager.GetString("STRING_004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to A CSV file can be opened only in SuperUser mode..
        '''</summary>
        Friend ReadOnly Property STRING_005() As String
            Get
                Return ResourceManager.GetString("STRING_005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This file is not a gas list file..
        '''</summary>
        Friend ReadOnly Property STRING_006() As String
            Get
                Return ResourceManager.GetString("STRING_006", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to gases to upload.
        '''</summary>
        Friend ReadOnly Property STRING_007() As String
            Get
                Return ResourceManager.GetString("STRING_007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to errors.
        '''</summary>
        Friend ReadOnly Property STRING_008() As String
            Get
                Return ResourceManager.GetString("STRING_008", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The gas list was downloaded from the instrument..
        '''</summary>
        Friend ReadOnly Property STRING_009() As String
            Get
                Return ResourceManager.GetString("STRING_009", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Download failed. Check the cable and the instrument, then try again..
        '''</summary>
        Friend ReadOnly Property STRING_010() As String
            Get
                Return ResourceManager.GetString("STRING_010", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The gas list was uploaded to the instrument..
        '''</summary>
        Friend ReadOnly Property STRING_011() As String
            Get
                Return ResourceManager.GetString("STRING_011", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Upload failed. Check the cable and the instrument, then try again..
        '''</summary>
        Friend ReadOnly Property STRING_012() As String
            Get
                Return ResourceManager.GetString("STRING_012", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Erase the gas list in the instrument&apos;s flash memory?.
        '''</summary>
        Friend ReadOnly Property STRING_013() As String
            Get
                Return ResourceManager.GetString("STRING_013", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The flash memory was erased..
        '''</summary>
        Friend ReadOnly Property STRING_014() As String
            Get
                Return ResourceManager.GetString("STRING_014", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Erasing the flash memory failed..
        '''</summary>
        Friend ReadOnly Property STRING_015() As String
            Get
                Return ResourceManager.GetString("STRING_015", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to is already in the list..
        '''</summary>
        Friend ReadOnly Property STRING_016() As String
            Get
                Return ResourceManager.GetString("STRING_016", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gases with errors are not uploaded. Continue?.
        '''</summary>
        Friend ReadOnly Property STRING_017() As String
            Get
                Return ResourceManager.GetString("STRING_017", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to has an invalid value..
        '''</summary>
        Friend ReadOnly Property STRING_018() As String
            Get
                Return ResourceManager.GetString("STRING_018", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The file could not be decrypted..
        '''</summary>
        Friend ReadOnly Property STRING_019() As String
            Get
                Return ResourceManager.GetString("STRING_019", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The file could not be saved..
        '''</summary>
        Friend ReadOnly Property STRING_020() As String
            Get
                Return ResourceManager.GetString("STRING_020", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Save the gas list .
        '''</summary>
        Friend ReadOnly Property STRING_021() As String
            Get
                Return ResourceManager.GetString("STRING_021", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The 1st alarm must not be higher than the 2nd alarm..
        '''</summary>
        Friend ReadOnly Property STRING_022() As String
            Get
                Return ResourceManager.GetString("STRING_022", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Keep the short names, alarms and upload flags of gases that are in the current list?.
        '''</summary>
        Friend ReadOnly Property STRING_023() As String
            Get
                Return ResourceManager.GetString("STRING_023", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (edited).
        '''</summary>
        Friend ReadOnly Property STRING_024() As String
            Get
                Return ResourceManager.GetString("STRING_024", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Instrument.
        '''</summary>
        Friend ReadOnly Property STRING_025() As String
            Get
                Return ResourceManager.GetString("STRING_025", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to A favourite gas is always uploaded..
        '''</summary>
        Friend ReadOnly Property STRING_026() As String
            Get
                Return ResourceManager.GetString("STRING_026", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The default gas is always uploaded..
        '''</summary>
        Friend ReadOnly Property STRING_027() As String
            Get
                Return ResourceManager.GetString("STRING_027", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Isobutylene is always uploaded..
        '''</summary>
        Friend ReadOnly Property STRING_028() As String
            Get
                Return ResourceManager.GetString("STRING_028", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The default gas, Isobutylene and the favourites stay marked for upload..
        '''</summary>
        Friend ReadOnly Property STRING_029() As String
            Get
                Return ResourceManager.GetString("STRING_029", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This instrument&apos;s ROM does not support the 10.0 eV lamp list (ROM number below 05606)..
        '''</summary>
        Friend ReadOnly Property STRING_030() As String
            Get
                Return ResourceManager.GetString("STRING_030", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ?.
        '''</summary>
        Friend ReadOnly Property STRING_031() As String
            Get
                Return ResourceManager.GetString("STRING_031", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This instrument&apos;s ROM does not support the 11.7 eV lamp list (ROM number below 05861)..
        '''</summary>
        Friend ReadOnly Property STRING_032() As String
            Get
                Return ResourceManager.GetString("STRING_032", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Up", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Upload() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Upload", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
