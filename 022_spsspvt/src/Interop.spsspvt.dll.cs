/*
 * Declares a COM-imported interface through which managed code reads and changes the labels of a
 * pivot table's spans, each span addressed by the row and column of its starting cell. Every
 * member is an InternalCall runtime stub, so calls go straight to the COM object behind the
 * runtime callable wrapper, and no managed body exists. With no InterfaceType attribute the
 * runtime binds the interface as dual and calls it through its vtable. The order in which members
 * are declared therefore fixes which native slot each call reaches, and inserting, removing or
 * reordering members here changes what runs. C# allows only one indexer per type, so only the
 * background colour uses the indexer, named BackgroundColorAt. Every other row-and-column property
 * is declared as a pair of SpecialName get_/set_ methods that callers invoke directly. Each such
 * getter and setter share one DispId, which is how late-bound callers see them as a single
 * property.
 */
namespace spsspvt
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// 
    ///   スパン見出しに関するプロパティを取得/設定します。
    /// </summary>
    [Guid("7A1D2E40-5281-11CF-8867-0020AFEE30B1"), ComImport, TypeLibType((short)0x1040)]
    public interface ISpssLabels : ISpssLabelValues
    {
        /// <summary>
        /// 
        ///   スパンの脚注リストを取得します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        ISpssFootnotes GetReferredFootnotesAt([In] int row, [In] int col);
        /// <summary>
        /// 
        ///  スパンの脚注記号を表示させないように設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void HideFootnotesAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// 指定したスパンの最上位の次元ラベルのセルを含む、見出し次元内のすべてのラベルの非表示を設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void HideAllLabelsInDimensionAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパン内のデータセルと、スパン内のすべてのラベルの非表示を設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        void HideLabelsWithDataAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// 文字列を含んだFootnotesオブジェクトをスパンに設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="newText">スパンに設定する文字列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        int InsertNewFootnoteAt([In] int row, [In] int col, [In, MarshalAs(UnmanagedType.BStr)] string newText);
        /// <summary>
        /// 
        /// 指定したスパンにインデックスが割り当てられている
        /// Footnotesオブジェクトを設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="footnoteIndex">脚注が割り当てられているインデックスを指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        void InsertSharedFootnoteAt([In] int row, [In] int col, [In] int footnoteIndex);
        /// <summary>
        /// 
        /// 指定したスパンのデータセルとスパン内のすべてのラベルを選択状態にします。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void SelectLabelDataAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパンのすべてのラベルを選択状態にします。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void SelectLabelAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパン内のすべてのデータを選択状態にします。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        void SelectDataUnderLabelAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパンの脚注表示を選択状態にします。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SelectReferredFootnotesAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパンの脚注記号を表示させるように設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        void ShowFootnotesAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// 指定したスパンの最上位の次元ラベルのセルを含む、見出し次元内のすべてのラベルとのデータ両方の表示を設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowAllLabelsAndDataInDimensionAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// 指定したスパンの最上位の次元ラベルのセルを含む、見出し次元内のすべてのラベルの表示を設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)]
        void ShowAllLabelsInDimensionAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// 指定したスパンの最下位の次元ラベルの表示を設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(14), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowHiddenDimensionLabelAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパンの背景色を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [IndexerName("BackgroundColorAt"), DispId(15)]
        int this[[In] int row, [In] int col] { [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// 
        /// スパン内のセルの下余白幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの下余白幅(ポイント単位)です。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x10), SpecialName]
        int get_BottomMarginAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの下余白幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの下余白幅(ポイント単位)です。</param>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x10)]
        void set_BottomMarginAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// 
        /// スパン内のセルの前景色を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの前景色です。</param>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11)]
        int get_ForegroundColorAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの前景色を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの前景色です。</param>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11)]
        void set_ForegroundColorAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// 
        /// スパン内のセルの横位置を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの横位置です。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x12)]
        SpssHAlignTypes get_HAlignAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの横位置を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの横位置です。</param>
        [DispId(0x12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_HAlignAt([In] int row, [In] int col, [In] SpssHAlignTypes retval);

        /// <summary>
        /// 
        /// スパン内のセルの左余白幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの左余白幅(ポイント単位)です。</param>
        [SpecialName, DispId(0x13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_LeftMarginAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの左余白幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの左余白幅(ポイント単位)です。</param>
        [DispId(0x13), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_LeftMarginAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// 
        /// スパン内のセルの右余白幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの右余白幅(ポイント単位)です。</param>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)]
        int get_RightMarginAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの右余白幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの右余白幅(ポイント単位)です。</param>
        [DispId(20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_RightMarginAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// 
        /// スパン内のセルの描画パターンを取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの描画パターンです。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x15)]
        int get_ShadingAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの描画パターンを取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの描画パターンです。</param>
        [DispId(0x15), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_ShadingAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// 
        /// スパン内のセルの文字色を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの文字色です。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x16)]
        int get_TextColorAt([In] int row, [In] int col);

        /// <summary>
        /// 
        /// スパン内のセルの文字色を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの文字色です。</param>
        [SpecialName, DispId(0x16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_TextColorAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// スパン内のテキストのフォント
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x17)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TextFontAt([In] int row, [In] int col);
        /// <summary>
        /// Setter half of the TextFontAt pair, sharing DispId 0x17 with the getter above it; the
        /// pair must stay adjacent and in get-then-set order because each declaration occupies the
        /// next vtable slot. The font name is marshalled as a BSTR for the call, the same form the
        /// getter returns. Because C# offers no named parameterized property, callers write it as a
        /// method call, for example labels.set_TextFontAt(0, 1, name), and read it back with
        /// get_TextFontAt(0, 1).
        /// </summary>
        [SpecialName, DispId(0x17), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_TextFontAt([In] int row, [In] int col, [In, MarshalAs(UnmanagedType.BStr)] string retval);

        /// <summary>
        /// スパン内のテキストのサイズ(ポイント単位)
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x18), SpecialName]
        int get_TextSizeAt([In] int row, [In] int col);
        /// <summary>
        /// Setter for the text size in points, paired with get_TextSizeAt under DispId 0x18. The
        /// size is a plain int, so only whole point values can be set: a call such as
        /// set_TextSizeAt(2, 0, 12) asks for 12-point text in the span that starts at row 2, column
        /// 0. The interface does no range check of its own; any value, including zero or a negative
        /// number, is passed unchanged to the COM object, which decides what to accept.
        /// </summary>
        [DispId(0x18), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_TextSizeAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// テキストの非表示にしているかどうかを指定
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x19)]
        bool get_TextHiddenAt([In] int row, [In] int col);
        /// <summary>
        /// Setter for whether the span's text is hidden, sharing DispId 0x19 with get_TextHiddenAt.
        /// In COM interop a bool parameter or return value on an interface marshals by default as
        /// VARIANT_BOOL, so true crosses as -1 and false as 0, and the getter maps the native value
        /// back the same way. Unlike HideLabelsWithDataAt and the other Hide methods above, this
        /// flag touches only the text of the addressed span, not data cells or whole dimensions.
        /// </summary>
        [DispId(0x19), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_TextHiddenAt([In] int row, [In] int col, [In] bool retval);

        /// <summary>
        /// テキストで下線を表示するかどうかを設定
        /// </summary>
        [SpecialName, DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool get_TextUnderlinedAt([In] int row, [In] int col);
        /// <summary>
        /// Setter for underlining, paired with get_TextUnderlinedAt under DispId 0x1a; the bool is
        /// marshalled as VARIANT_BOOL just like the hidden flag. Together with TextFontAt,
        /// TextSizeAt and TextStyleAt it makes up the per-span text formatting, each applied by its
        /// own COM call. Setting several of them therefore takes one round trip per property, each
        /// with the same row and column.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a), SpecialName]
        void set_TextUnderlinedAt([In] int row, [In] int col, [In] bool retval);

        /// <summary>
        /// スパン内のセルのテキストのスタイル
        /// </summary>
        [DispId(0x1b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        SpssTextStyleTypes get_TextStyleAt([In] int row, [In] int col);
        /// <summary>
        /// Setter for the text style, paired with get_TextStyleAt under DispId 0x1b. The
        /// SpssTextStyleTypes value crosses the boundary as its underlying integer, so a value cast
        /// from a number that matches no named member is still passed to the COM object rather than
        /// rejected on the managed side. As with the alignment enums SpssHAlignTypes and
        /// SpssVAlignTypes, the getter returns whatever integer the native side holds, cast to the
        /// enum type.
        /// </summary>
        [DispId(0x1b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_TextStyleAt([In] int row, [In] int col, [In] SpssTextStyleTypes retval);

        /// <summary>
        /// スパン内のセルの上余白幅(ポイント単位)
        /// </summary>
        [DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_TopMarginAt([In] int row, [In] int col);
        /// <summary>
        /// Setter for the top margin in points, paired with get_TopMarginAt under DispId 0x1c. It
        /// completes the margin accessors begun with BottomMarginAt (0x10), LeftMarginAt (0x13) and
        /// RightMarginAt (20 decimal, the same as 0x14). Because each margin is a separate
        /// property, giving a span even padding takes four setter calls with the same row and
        /// column, for example set_TopMarginAt(r, c, 3) alongside the bottom, left and right
        /// setters.
        /// </summary>
        [DispId(0x1c), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_TopMarginAt([In] int row, [In] int col, [In] int retval);

        /// <summary>
        /// スパン内のセルの縦位置を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        SpssVAlignTypes get_VAlignAt([In] int row, [In] int col);

        /// <summary>
        /// スパン内のセルの縦位置を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの縦位置です。</param>
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_VAlignAt([In] int row, [In] int col, [In] SpssVAlignTypes retval);

        /// <summary>
        /// スパン内のセルの値を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(30), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ValueAt([In] int row, [In] int col);

        /// <summary>
        /// スパン内のセルの値を取得/設定します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        /// <param name="retval">スパン内のセルの値です。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30), SpecialName]
        void set_ValueAt([In] int row, [In] int col, [In, MarshalAs(UnmanagedType.Struct)] object retval);

        /// <summary>
        /// 
        /// ISpssLabelが保持する列数
        /// </summary>
        [DispId(0x1f)]
        int NumColumns { [DispId(0x1f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// 
        /// ISpssLabelが保持する行数
        /// </summary>
        [DispId(0x20)]
        int NumRows { [DispId(0x20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// 
        /// スパン内のセルの表示順を入れ替えます。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x21)]
        void Swap([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパン内のセルを、指定した行、列のセルの前に移動します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x22)]
        void InsertBefore([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパン内のセルの行見出しの幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">行の位置を指定します。</param>
        /// <param name="col">列の位置を指定します。</param>
        [DispId(0x23), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_RowLabelWidthAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパン内のセルの行見出しの幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">行の位置を指定します。</param>
        /// <param name="col">列の位置を指定します。</param>
        /// <param name="newWidth">行見出しの幅(ポイント単位)です。</param>
        [DispId(0x23), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_RowLabelWidthAt([In] int row, [In] int col, [In] int newWidth);
        /// <summary>
        /// 
        /// スパン内のセルの列見出しの幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">行の位置を指定します。</param>
        /// <param name="col">列の位置を指定します。</param>
        [DispId(0x24), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_ColumnLabelWidthAt([In] int row, [In] int col);
        /// <summary>
        /// 
        /// スパン内のセルの列見出しの幅(ポイント単位)を取得/設定します。
        /// </summary>
        /// <param name="row">行の位置を指定します。</param>
        /// <param name="col">列の位置を指定します。</param>
        /// <param name="newWidth">列見出しの幅(ポイント単位)です。</param>
        [DispId(0x24), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_ColumnLabelWidthAt([In] int row, [In] int col, [In] int newWidth);
        /// <summary>
        /// スパン内のセルの文字を含めた全幅(ポイント単位)を取得します。
        /// </summary>
        /// <param name="row">スパンの開始行を指定します。</param>
        /// <param name="col">スパンの開始列を指定します。</param>
        [DispId(0x25), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_TextWidthAt([In] int row, [In] int col);

        /// <summary>
        /// スパンのセルが途中で改ページするのを防ぎます。
        /// </summary>
        /// <param name="from">改ページ禁止の始まるセルの位置を指定します。</param>
        /// <param name="to">改ページ禁止の終わるセルの位置を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x26)]
        void KeepTogether([In] int from, [In] int to);
        /// <summary>
        /// その後のセルを改ページします。
        /// </summary>
        /// <param name="breakCat">改ページの方法を指定します。</param>
        [DispId(0x27), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void BreakHere([In] int breakCat);
        /// <summary>
        /// 指定された範囲を改ページを無効にします。
        /// </summary>
        /// <param name="from">改ページを無効にする範囲の開始位置を指定します。</param>
        /// <param name="to">改ページを無効にする範囲の終了位置を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(40)]
        void RemoveKeepTogether([In] int from, [In] int to);
        /// <summary>
        /// 
        /// その後のセルを改ページするかを無効にします。
        /// </summary>
        /// <param name="breakCat">改ページの方法を指定します。</param>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x29)]
        void RemoveBreakHere([In] int breakCat);
    }
}
