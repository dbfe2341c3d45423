/*
 * Declares managed views of three COM interfaces from a graph object model: text styling for a pie
 * slice label, a query object, and a reference line element. None of the members has a managed
 * body. Each accessor and method is marked InternalCall inside a ComImport interface, so a call
 * goes through the runtime to the COM object that implements the interface's GUID. Strings cross
 * as BSTRs, interface results come back wrapped in runtime callable wrappers, and each member's
 * DispId also serves late-bound IDispatch callers. The query interface takes a where-string
 * through Where and reads back one variable and one value. The reference line element hands out
 * related text, frame, line, connector and spike objects, and several of its getters take an
 * optional VARIANT for the COM side to interpret. The runtime binds calls by declaration order
 * within each interface, so members must not be reordered.
 */
namespace TelnoTec {
    
    
    /// <summary>
    /// Text specific to a pie slice number
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("70778FFE-F6F6-11D1-9C09-0060975001E5")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface ISpssIGraphPieNumText : ISpssIGraphText {
        
        /// <summary>
        /// The text's foreground color
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int ForegroundColor {
            // The getter is the COM property-get for DispId 1. The color travels as a plain int
            // with no conversion, so how a color is packed into that integer is up to the COM
            // object, not this declaration.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
            // The setter is the COM property-put for the same DispId. InAttribute marks the value
            // as flowing only from caller to object. The interface does not preserve signatures,
            // so a failing HRESULT from the object surfaces in managed code as an exception.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The text's background color
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        int BackgroundColor {
            // BackgroundColor uses the same int encoding as ForegroundColor. A late-bound caller
            // resolving DispId 2 through IDispatch reaches the same accessor as a caller using the
            // interface directly.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            get;
            // Like the other setters, this only forwards the value; any range check on the color
            // happens inside the COM object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The fill type
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssFillType")]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        SpssFillType FillType {
            // The return ComAliasName only records the type library's name for the enum. The value
            // crosses as the enum's underlying integer, so a number outside the declared
            // SpssFillType members still comes back as an enum value without error.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssFillType")]
            get;
            // The chosen fill type decides which of FillPattern, GradientStyle and TextureName the
            // summaries below treat as meaningful. When changing how a fill is set, check that
            // those dependent properties still match the type.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssFillType")]
            set;
        }
        
        /// <summary>
        /// Valid if FillType is patterned
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        string FillPattern {
            // The pattern comes back as a BSTR. The marshaler copies it into a managed string and
            // frees the native one, so callers never release it themselves.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // On set, the managed string is copied into a new BSTR for the duration of the call. A
            // null string is sent as a null BSTR.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Valid if FillType is gradient
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssGradientStyle")]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        SpssGradientStyle GradientStyle {
            // The gradient style crosses as its underlying integer, just like FillType, with the
            // alias name kept only for type library fidelity.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssGradientStyle")]
            get;
            // Writing GradientStyle does not by itself change FillType; the two are separate
            // properties with separate DispIds.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssGradientStyle")]
            set;
        }
        
        /// <summary>
        /// Valid if FillType is textured, should refer to a valid texture instance
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        string TextureName {
            // TextureName is a name, not an object reference. Resolving it to a texture is left to
            // the COM object; this declaration does no lookup or validation.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // Setting the name sends a fresh BSTR; the string is not checked on the managed side.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The border color
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        int BorderColor {
            // BorderColor shares the int color encoding of the two text colors.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The border style.  Valid values are those valid in 
        /// the line style type for lines
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        int BorderStyle {
            // BorderStyle is typed as a plain int rather than an enum, so the compiler accepts any
            // integer. The allowed range is the line-style range from the summary, and only the
            // COM object can enforce it.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            get;
            // An out-of-range style is passed through unchanged; whatever the object does with it
            // shows up either as an exception from a failing HRESULT or as stored state.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The border weight.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        double BorderWeight {
            // BorderWeight crosses as an 8-byte double with no conversion, so fractional weights
            // are preserved across the call.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Should the border be displayed?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        bool BorderTransparent {
            // In COM interop methods a bool is marshaled by default as VARIANT_BOOL, the two-byte
            // automation boolean in which true is -1. That keeps managed true and false consistent
            // with what automation clients see.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            get;
            // BorderTransparent is set independently of BorderColor, BorderStyle and BorderWeight;
            // the interface imposes no order among these setters.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Is the text visible?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        bool Show {
            // Show reads the text's visibility as a VARIANT_BOOL under DispId 11.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            get;
            // Hiding the text through Show does not clear its other style properties; they stay
            // readable and writable through their own accessors.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The Font Color.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(102)]
        int color {
            // This member is spelled color in lowercase, unlike its neighbours. C# binding is
            // case-sensitive, so early-bound callers must use that exact spelling, while
            // late-bound calls resolve through DispId 102.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(102)]
            get;
            // Font color uses the same int encoding as the other color properties in this
            // interface.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(102)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Is it italic?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(103)]
        bool Italic {
            // Italic is a VARIANT_BOOL flag, read and written through DispId 103.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(103)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(103)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The name of the font
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(104)]
        string FontName {
            // FontName arrives as a BSTR copied into a managed string. An empty or unknown name is
            // not rejected here.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(104)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The font name is sent as a new BSTR; matching it to an installed font is left to the
            // COM object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(104)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The Character Set used for the font
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(105)]
        short CharSet {
            // CharSet is a 16-bit short. Larger values need an explicit cast before the call, and
            // in an unchecked context that cast wraps, for example (short)70000 becomes 4464
            // (70000 minus 65536).
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(105)]
            get;
            // The value is passed as-is; this declaration does not check that the character set
            // matches FontName.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(105)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The font size
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(106)]
        double FontSize {
            // FontSize is a double, so fractional sizes such as 10.5 reach the object unchanged.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(106)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(106)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The font weight.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(107)]
        double FontWeight {
            // FontWeight is also a double rather than an integer; fractional values travel
            // unchanged, and any rounding is up to the object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(107)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(107)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// DisplayFormat exchanges an ISpssIOFormat object rather than a scalar, unlike the other
        /// text properties.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(108)]
        ISpssIOFormat DisplayFormat {
            // The getter returns an interface pointer. MarshalAs Interface wraps it in a runtime
            // callable wrapper, whose native lifetime follows COM reference counting rather than
            // managed scope alone.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(108)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The setter hands the caller's object to the COM side as an interface pointer, which
            // the object can keep after the call returns.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(108)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Underline is a read/write VARIANT_BOOL exposed under DispId 110.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(110)]
        bool Underline {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(110)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(110)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// The horizontal alignment
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(111)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
        SpssTextAlign HAlign {
            // HAlign and VAlign share the SpssTextAlign enum, so one value set describes both
            // axes; the type does not restrict which members fit which axis.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(111)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            get;
            // The enum is sent as its underlying integer, so an undefined SpssTextAlign value cast
            // from an int is passed through to the object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(111)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            set;
        }
        
        /// <summary>
        /// The vertical alignment
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
        [System.Runtime.InteropServices.DispIdAttribute(112)]
        SpssTextAlign VAlign {
            // VAlign reads back under DispId 112 with the same enum encoding as HAlign.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(112)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(112)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            set;
        }
        
        /// <summary>
        /// Textual justification
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextJustify")]
        [System.Runtime.InteropServices.DispIdAttribute(113)]
        SpssTextJustify Justify {
            // Justify has its own enum, SpssTextJustify, kept separate from the two alignment
            // properties; setting one does not change the others through this interface.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(113)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextJustify")]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(113)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextJustify")]
            set;
        }
        
        /// <summary>
        /// The text's orientation.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextOrientation")]
        [System.Runtime.InteropServices.DispIdAttribute(114)]
        SpssTextOrientation Orientation {
            // Orientation returns SpssTextOrientation as its underlying integer, with the alias
            // naming the type library enum.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(114)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextOrientation")]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(114)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextOrientation")]
            set;
        }
        
        /// <summary>
        /// Should the frame be displayed?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(115)]
        bool FrameOn {
            // FrameOn is a flag separate from BorderTransparent; each is read and written through
            // its own DispId, 115 and 10.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(115)]
            get;
            // Setting FrameOn forwards a VARIANT_BOOL; no frame styling is set alongside it here.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(115)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Is the value visible?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(201)]
        bool ValueShow {
            // DispIds 201 to 204 are four independent flags choosing which slice data appear in
            // the label: value, percentage, count and cluster category. The interface places no
            // restriction between them, so any combination, including none, can be requested.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(201)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(201)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Is the percentage visible?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(202)]
        bool PercentShow {
            // PercentShow is read as a VARIANT_BOOL like ValueShow.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(202)]
            get;
            // Turning the percentage on or off does not touch the value, count or category flags.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(202)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Is the count visible?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(203)]
        bool CountShow {
            // CountShow reads whether the count is shown.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(203)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(203)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Is the cluster category visible?
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(204)]
        bool ClusterCategoryShow {
            // ClusterCategoryShow is the last of the four label-content flags, under DispId 204.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(204)]
            get;
            // The setter forwards the flag only; how the category text is built is left to the COM
            // object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(204)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
    }
    
    /// <summary>
    /// Represents a query.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("70778FFC-F6F6-11D1-9C09-0060975001E5")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4688)))]
    public interface ISpssIGraphQuery {
        
        /// <summary>
        /// Sets the variable/value pair
        /// </summary>
        /// <param name="strWhere">
        /// In
        /// </param>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        void Where([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strWhere);
        
        /// <summary>
        /// Valid if there is a single variable/value pairing
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetVariable();
        
        /// <summary>
        /// Valid if there is a single variable/value pairing
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        double GetValue();
    }
    
    /// <summary>
    /// TelnoTec.SpssIGraphRefLineElement
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("7077900B-F6F6-11D1-9C09-0060975001E5")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface ISpssIGraphRefLineElement : ISpssIGraphElement {
        
        /// <summary>
        /// GetKeyTitle takes no arguments and returns the key title as an ISpssIGraphText wrapped
        /// for managed use. Unlike the getters from DispId 101 on, it has no query parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetKeyTitle();
        
        /// <summary>
        /// GetKeyFrame returns the frame around the key as an ISpssIGraphFrame interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphFrame GetKeyFrame();
        
        /// <summary>
        /// GetKeyDescription returns another ISpssIGraphText, distinct from the title under DispId
        /// 1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetKeyDescription();
        
        /// <summary>
        /// Instance has only a getter, so code cannot assign it through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        int Instance {
            // The instance number crosses as a plain int; what it counts is defined by the COM
            // object.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            get;
        }
        
        /// <summary>
        /// Key is a read/write VARIANT_BOOL with no summary.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        bool Key {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// KeyTitleAlign reuses the SpssTextAlign enum from the text interfaces, so its values mean
        /// the same here as for HAlign and VAlign.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
        SpssTextAlign KeyTitleAlign {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            set;
        }
        
        /// <summary>
        /// KeyTitleLocation uses its own SpssLegendTitleLocation enum and crosses as that enum's
        /// underlying integer.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssLegendTitleLocation")]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        SpssLegendTitleLocation KeyTitleLocation {
            // Reading the location does not depend on Key being set; the two are separate
            // properties.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssLegendTitleLocation")]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssLegendTitleLocation")]
            set;
        }

        /// <summary>
        /// Type has only a getter, so the element type is fixed as far as this interface is
        /// concerned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")]
        SpssIGraphElementType Type {
            // The SpssIGraphElementType value comes back as its underlying integer, so callers
            // comparing it should use the enum members rather than literal numbers.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")]
            get;
        }

        /// <summary>
        /// pQuery is a ref object marshaled as a VARIANT (UnmanagedType.Struct) and marked
        /// Optional, so COM interop callers may leave it out. Any value supplied, such as an
        /// ISpssIGraphQuery object, is passed by reference for the COM side to interpret, and the
        /// managed variable receives whatever the callee leaves in it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(101)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphLine GetLine([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);
        
        /// <summary>
        /// GetLabel follows the same optional by-reference VARIANT pattern under DispId 102 and
        /// returns the label as an ISpssIGraphText.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(102)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetLabel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);
        
        /// <summary>
        /// GetLabelConnector returns an ISpssIGraphConnector and takes the same optional VARIANT
        /// query as GetLine and GetLabel.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(104)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphConnector GetLabelConnector([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);
        
        /// <summary>
        /// GetSpike closes the group of query-taking getters and returns an ISpssIGraphSpike
        /// wrapped as a runtime callable wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(105)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphSpike GetSpike([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);
    }
}
