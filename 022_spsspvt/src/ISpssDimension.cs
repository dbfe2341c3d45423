/*
 * Declares the managed COM interface for one dimension of a table: moving it to rows, columns or
 * layers, reading its category values and names, and choosing the current category. Every call
 * goes directly to the COM object, whose state it reads or changes.
 */
namespace spsspvt {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [Guid("282E3E90-5819-11CF-8867-0020AFEE30B1")]
    [ComImport()]
    [TypeLibType(((short)(4160)))]
    public interface ISpssDimension {

        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void HideLabel();

        /// <summary>
        /// Positions here are 16-bit (I2), unlike the 32-bit row and col of ISpssDataCells, so int
        /// indices need an explicit cast.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveToColumn([In()] [MarshalAs(UnmanagedType.I2)] short index);

        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveToLayer([In()] [MarshalAs(UnmanagedType.I2)] short index);

        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveToRow([In()] [MarshalAs(UnmanagedType.I2)] short index);

        /// <summary>
        /// This indexer is read-only and is named CategoryValueAt in metadata. Its category
        /// argument is a short, while NumCategories returns an int.
        /// </summary>
        [IndexerName("CategoryValueAt")]
        [DispId(5)]
        string this[[In()] [MarshalAs(UnmanagedType.I2)] short category] {
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The getter and setter share DispId 6, so they map to a single COM property.
        /// </summary>
        [DispId(6)]
        short CurrentCategory {
            [DispId(6)]
            [return: MarshalAs(UnmanagedType.I2)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        [DispId(7)]
        string DimensionName {
            [DispId(7)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The count is an int but category positions are shorts, so a count above 32767 would
        /// include categories that no short index can reach.
        /// </summary>
        [DispId(8)]
        int NumCategories {
            [DispId(8)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(9)]
        string FullDimensionLabel {
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}
