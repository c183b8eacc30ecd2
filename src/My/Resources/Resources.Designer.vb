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
        '''  Looks up a localized string similar to Read Gas List.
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
        '''  Looks up a localized string similar to Read Gas List. Sent Command = [DetectorOff]. Please turn off the [Detector off] button..
        '''</summary>
        Friend ReadOnly Property STRING_003() As String
            Get
                Return ResourceManager.GetString("STRING_003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Yes.
        '''</summary>
        Friend ReadOnly Property STRING_004() As String
            Get
                Return ResourceManager.GetString("STRING_004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No.
        '''</summary>
        Friend ReadOnly Property STRING_005() As String
            Get
                Return ResourceManager.GetString("STRING_005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Save.
        '''</summary>
        Friend ReadOnly Property STRING_006() As String
            Get
                Return ResourceManager.GetString("STRING_006", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Close.
        '''</summary>
        Friend ReadOnly Property STRING_007() As String
            Get
                Return ResourceManager.GetString("STRING_007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Didn&apos;t recognize the value of [Gas Name].
        '''</summary>
        Friend ReadOnly Property STRING_008() As String
            Get
                Return ResourceManager.GetString("STRING_008", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Didn&apos;t recognize the value of [Short Name].
        '''</summary>
        Friend ReadOnly Property STRING_009() As String
            Get
                Return ResourceManager.GetString("STRING_009", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gas List of the Unit was successfully updated..
        '''</summary>
        Friend ReadOnly Property STRING_010() As String
            Get
                Return ResourceManager.GetString("STRING_010", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Transfer failed.  Please check the Serial Cable and retry it again..
        '''</summary>
        Friend ReadOnly Property STRING_011() As String
            Get
                Return ResourceManager.GetString("STRING_011", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Send Gas List.
        '''</summary>
        Friend ReadOnly Property STRING_012() As String
            Get
                Return ResourceManager.GetString("STRING_012", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Port(COM1-4) hasn&apos;t detected. Please connect with Serial Cable or restart this Application again..
        '''</summary>
        Friend ReadOnly Property STRING_013() As String
            Get
                Return ResourceManager.GetString("STRING_013", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please connect with Serial Cable..
        '''</summary>
        Friend ReadOnly Property STRING_014() As String
            Get
                Return ResourceManager.GetString("STRING_014", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Shortcut of [Edit Gas List] = Up : Ctrl+U, Down : Ctrl+D, Left : Ctrl+L, Right : Ctrl+R.
        '''</summary>
        Friend ReadOnly Property STRING_015() As String
            Get
                Return ResourceManager.GetString("STRING_015", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Check version info.
        '''</summary>
        Friend ReadOnly Property STRING_016() As String
            Get
                Return ResourceManager.GetString("STRING_016", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Waiting.
        '''</summary>
        Friend ReadOnly Property STRING_017() As String
            Get
                Return ResourceManager.GetString("STRING_017", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bad data was returned from the device..
        '''</summary>
        Friend ReadOnly Property STRING_018() As String
            Get
                Return ResourceManager.GetString("STRING_018", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Saving this file shows the wrong layout. Do save it anyway?.
        '''</summary>
        Friend ReadOnly Property STRING_019() As String
            Get
                Return ResourceManager.GetString("STRING_019", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An incorrect line exists. File was not saved..
        '''</summary>
        Friend ReadOnly Property STRING_020() As String
            Get
                Return ResourceManager.GetString("STRING_020", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Transfer failed.  Please restart it again or check the Serial Cable..
        '''</summary>
        Friend ReadOnly Property STRING_021() As String
            Get
                Return ResourceManager.GetString("STRING_021", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Write Erroneous Data stops..
        '''</summary>
        Friend ReadOnly Property STRING_022() As String
            Get
                Return ResourceManager.GetString("STRING_022", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The length of [Gas Name] has to be less than 18 characters..
        '''</summary>
        Friend ReadOnly Property STRING_023() As String
            Get
                Return ResourceManager.GetString("STRING_023", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The length of [Short Name] has to be less than 6 characters..
        '''</summary>
        Friend ReadOnly Property STRING_024() As String
            Get
                Return ResourceManager.GetString("STRING_024", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Don&apos;t Save.
        '''</summary>
        Friend ReadOnly Property STRING_025() As String
            Get
                Return ResourceManager.GetString("STRING_025", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter Key pushed.
        '''</summary>
        Friend ReadOnly Property STRING_026() As String
            Get
                Return ResourceManager.GetString("STRING_026", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore at first Turn off the Main power, then turn on the main power for restarting.
        '''
        '''When the Gas list Version error occurs on the Unit, push triangle + GX-6000 switch with upper lamp switch button. Then turn off all lamp.  Then push the Enter key..
        '''</summary>
        Friend ReadOnly Property STRING_027() As String
            Get
                Return ResourceManager.GetString("STRING_027", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The length of [{0}] has to be less than {1} Digit(s).
        '''</summary>
        Friend ReadOnly Property STRING_028() As String
            Get
                Return ResourceManager.GetString("STRING_028", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This GasList has already displayed. Please change the Display of the Name in Case 1..
        '''</summary>
        Friend ReadOnly Property STRING_029() As String
            Get
                Return ResourceManager.GetString("STRING_029", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The Display of the Gas Name has already occupied. Please change it to Another gas name in Case1..
        '''</summary>
        Friend ReadOnly Property STRING_030() As String
            Get
                Return ResourceManager.GetString("STRING_030", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ROM No has to be selected..
        '''</summary>
        Friend ReadOnly Property STRING_031() As String
            Get
                Return ResourceManager.GetString("STRING_031", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to before change-mode to &apos;EDIT Gas List&apos;, please press [ENTER] key on left side panel of unit, to ensure display is on the [DATA] screen, and detector is ON..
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
