/*
 * Declares the IRManager___v2 COM interface, identified by its GUID, through which managed code
 * drives the IR manager component: request methods, Abort, OpenComm and CloseComm, and the port
 * and object settings exposed as properties. The runtime's COM interop layer supplies every
 * member, so there is no managed body and each call crosses into the registered component. Every
 * Req method except ReqMemCmdExt returns an enAnswer code marshaled as a 32-bit unsigned value,
 * and data comes back through the ref int and ref Array arguments. Because no InterfaceType is
 * given, the interface defaults to dual, so both the DispIds and the declaration order of members
 * must match the component.
 */
namespace GestIR
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// IRManager___v2 Interface
    /// </summary>
    [Guid("428D3584-2652-4432-934D-E602C80FECFB")]
    [TypeLibType(16)]
    [ComImport()]
    public interface IRManager___v2
    {
        /// <summary>
        /// Abort
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Abort();

        /// <summary>
        /// ReqVersion
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqVersion([In] [Out] ref int VerFW, [In] [Out] ref int BuildFW);

        /// <summary>
        /// ReqFreqMem
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqFreqMem();

        /// <summary>
        /// ReqSignalMem
        /// </summary>
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqSignalMem();

        /// <summary>
        /// ReqSignalDlbMem
        /// </summary>
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqSignalDlbMem();

        /// <summary>
        /// ReqAskPar
        /// </summary>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqAskPar([In] [Out] ref Array ParamData);

        /// <summary>
        /// OpenComm
        /// </summary>
        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool OpenComm();

        /// <summary>
        /// CloseComm
        /// </summary>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool CloseComm();

        /// <summary>
        /// BaudRate
        /// </summary>
        [DispId(1745027075)]
        GestIR.enBaudRate BaudRate
        {
            // The getter and setter share one DispId, as IDispatch property get and put do; the
            // kind of invoke, not the id, tells them apart.
            [DispId(1745027075)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            // Each enBaudRate value equals the rate itself, so setting BaudRate to
            // enBaudRate.BaudRate19200 passes 19200; an int cast to enBaudRate outside the named
            // members is not rejected on the managed side.
            [DispId(1745027075)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// Log
        /// </summary>
        [DispId(1745027074)]
        bool Log
        {
            // With no MarshalAs, a bool in a COM interface is marshaled as VARIANT_BOOL, so the
            // component sees -1 for true and 0 for false.
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            // The setter passes the flag in only, as [param: In] marks; the component's stored
            // value is read back through the getter.
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// ComPort
        /// </summary>
        [DispId(1745027073)]
        int ComPort
        {
            // ComPort is a plain int; nothing on the managed side checks its range before it
            // reaches the component.
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            // Like the getter, the setter uses DispId 1745027073, so late-bound callers reach both
            // through the same id.
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// TimeOut
        /// </summary>
        [DispId(1745027072)]
        int TimeOut
        {
            // TimeOut is also a plain int with no managed range check; the component defines what
            // its number means.
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// ReqAskData
        /// </summary>
        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqAskData([In] [Out] ref Array RowData);

        /// <summary>
        /// MakeMap
        /// </summary>
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer MakeMap([In] [Out] ref Array ParIn, [In] [Out] ref Array RowDataIn, [In] [Out] ref Array ParOut, [In] [Out] ref Array RowDataOut);

        /// <summary>
        /// ReqTestCmd
        /// </summary>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqTestCmd();

        /// <summary>
        /// ReqMemCmd
        /// </summary>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqMemCmd([In] [Out] ref Array ParData, [In] [Out] ref Array RowData);

        /// <summary>
        /// ReqTestCmdExt
        /// </summary>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqTestCmdExt([In] [Out] ref int NBlock, [In] [Out] ref int NSeq, [In] [Out] ref int NCommandTot, [In] [Out] ref int NCommand);

        /// <summary>
        /// ReqMemCmdExt
        /// </summary>
        [DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReqMemCmdExt([In] [Out] ref int NBlock, [In] [Out] ref int NSeq, [In] [Out] ref int NCommandTot, [In] [Out] ref int NCommand, [In] [Out] ref Array ParData, [In] [Out] ref Array RowData);

        /// <summary>
        /// ObjectType
        /// </summary>
        [DispId(1745027107)]
        int ObjectType
        {
            // ObjectType is an int rather than an enum; the one named value is
            // _IRManager.eIRObject.tStereoCommand, so set it as
            // (int)_IRManager.eIRObject.tStereoCommand, which gives 6.
            [DispId(1745027107)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            // The setter takes any int; 6 is the only value this namespace gives a name.
            [DispId(1745027107)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// ReqVersionBrand
        /// </summary>
        [DispId(1610809382)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqVersionBrand([In] [Out] ref int VerFW, [In] [Out] ref int BuildFW, [In] [Out] ref int Brand);

        /// <summary>
        /// ReqReset
        /// </summary>
        [DispId(1610809383)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.U4)]
        GestIR.enAnswer ReqReset();
    }
}
