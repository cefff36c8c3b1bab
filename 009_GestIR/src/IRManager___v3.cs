/*
 * Declares the IRManager___v3 COM interface, which has the same members, declaration order,
 * DispIds and marshaling as IRManager___v2 but its own GUID. A cast from a COM object to this type
 * succeeds only if the component answers QueryInterface for that IID. Calls and property access
 * reach the component through the runtime's COM interop, and results come back as enAnswer codes,
 * bool, a VARIANT or through the ref arguments.
 */
namespace GestIR
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// IRManager___v3 Interface
    /// </summary>
    [Guid("604DB6F5-D451-4CF5-AE21-5398334803FC")]
    [TypeLibType(16)]
    [ComImport()]
    public interface IRManager___v3
    {
        /// <summary>
        /// Abort returns nothing; without PreserveSig, a failing HRESULT from the component
        /// surfaces as an exception rather than as a status.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Abort();

        /// <summary>
        /// C# requires VerFW and BuildFW to be assigned before the call; whatever the component
        /// writes is read from them afterwards, separately from the returned enAnswer.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqVersion([In] [Out] ref int VerFW, [In] [Out] ref int BuildFW);

        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqFreqMem();

        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqSignalMem();

        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqSignalDlbMem();

        /// <summary>
        /// ParamData is passed by ref, so the component can replace the array, and the caller's
        /// variable then refers to the new one.
        /// </summary>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqAskPar([In] [Out] ref Array ParamData);

        /// <summary>
        /// OpenComm and CloseComm report through bool, carried as VARIANT_BOOL, not through
        /// enAnswer.
        /// </summary>
        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool OpenComm();

        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool CloseComm();

        /// <summary>
        /// BaudRate uses enBaudRate, whose numeric values are the rates themselves:
        /// (enBaudRate)57600 is BaudRate57600.
        /// </summary>
        [DispId(1745027075)]
        GestIR.enBaudRate BaudRate
        {
            [DispId(1745027075)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1745027075)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        [DispId(1745027074)]
        bool Log
        {
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        [DispId(1745027073)]
        int ComPort
        {
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// TimeOut and ComPort are plain ints, and each uses one DispId for both get and put.
        /// </summary>
        [DispId(1745027072)]
        int TimeOut
        {
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqAskData([In] [Out] ref Array RowData);

        /// <summary>
        /// All four MakeMap arrays are ref, so any of them may refer to a different array after the
        /// call than before it.
        /// </summary>
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer MakeMap([In] [Out] ref Array ParIn, [In] [Out] ref Array RowDataIn, [In] [Out] ref Array ParOut, [In] [Out] ref Array RowDataOut);

        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqTestCmd();

        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqMemCmd([In] [Out] ref Array ParData, [In] [Out] ref Array RowData);

        /// <summary>
        /// The four counters are in/out ints that the same call both reads and writes.
        /// </summary>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqTestCmdExt([In] [Out] ref int NBlock, [In] [Out] ref int NSeq, [In] [Out] ref int NCommandTot, [In] [Out] ref int NCommand);

        /// <summary>
        /// ReqMemCmdExt returns a VARIANT (UnmanagedType.Struct) as object, so the caller must
        /// type-check or convert the result instead of comparing it directly with enAnswer.
        /// </summary>
        [DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReqMemCmdExt([In] [Out] ref int NBlock, [In] [Out] ref int NSeq, [In] [Out] ref int NCommandTot, [In] [Out] ref int NCommand, [In] [Out] ref Array ParData, [In] [Out] ref Array RowData);

        /// <summary>
        /// ObjectType takes an int; (int)_IRManager.eIRObject.tStereoCommand gives 6.
        /// </summary>
        [DispId(1745027107)]
        int ObjectType
        {
            [DispId(1745027107)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1745027107)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// Works like ReqVersion with a third in/out int, Brand.
        /// </summary>
        [DispId(1610809382)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqVersionBrand([In] [Out] ref int VerFW, [In] [Out] ref int BuildFW, [In] [Out] ref int Brand);

        /// <summary>
        /// ReqReset takes no arguments; its only output is the enAnswer code.
        /// </summary>
        [DispId(1610809383)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqReset();
    }
}
