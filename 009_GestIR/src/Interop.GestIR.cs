/*
 * Declares the COM types that the IR manager interfaces share: a dispatch-only event interface
 * with its matching delegate, the _IRManager call interface, and the enAnswer and enBaudRate enums
 * their methods use. Events arrive through __IRManager.TimeElapsed, and the delegate mirrors its
 * ref CountDown argument so a handler can both read and write it. Status codes come back as
 * enAnswer values, and baud rates are passed as enBaudRate values that equal the rates themselves.
 */
namespace GestIR
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch, so calls on this event interface go through
    /// IDispatch::Invoke by DispId, and TimeElapsed must keep DispId 1 to match what the component
    /// fires.
    /// </summary>
    [ComImport()]
    [GuidAttribute("F4142D08-F29A-4754-A639-6330C5D57F24")]
    [TypeLibTypeAttribute(((System.Int16)(4240)))]
    [InterfaceTypeAttribute(((short)2))]
    public interface __IRManager
    {
        
        /// <summary>
        /// PreserveSig keeps the signature exactly as declared; CountDown is in/out, so the sink
        /// may change the value handed back to the component.
        /// </summary>
        [DispId(1)]
        [PreserveSig()]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void TimeElapsed([In] [Out] ref int CountDown);
    }

    /// <summary>
    /// Mirrors the signature of TimeElapsed so a handler can be attached to that event, and
    /// ComVisible(false) keeps the delegate out of COM; a handler's write to CountDown reaches the
    /// caller through the ref.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void __IRManager_TimeElapsedEventHandler([In] [Out] ref int CountDown);

    /// <summary>
    /// With no InterfaceType, this interface is treated as dual; it carries the same method DispIds
    /// as IRManager___v2 and IRManager___v3 but none of their properties, and it also holds the
    /// nested eIRObject enum.
    /// </summary>
    [ComImport()]
    [GuidAttribute("4208E7D0-D70A-4EA2-90FD-E4227D517DD0")]
    [TypeLibTypeAttribute(((System.Int16)(4304)))]
    public interface _IRManager
    {
        
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Abort();
        
        [DispId(1610809349)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqVersion([In] [Out] ref int VerFW, [In] [Out] ref int BuildFW);
        
        [DispId(1610809350)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqFreqMem();
        
        [DispId(1610809351)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqSignalMem();
        
        [DispId(1610809352)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqSignalDlbMem();
        
        [DispId(1610809353)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqAskPar([In] [Out] ref System.Array ParamData);
        
        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool OpenComm();
        
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CloseComm();
        
        [DispId(1610809361)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqAskData([In] [Out] ref System.Array RowData);
        
        [DispId(1610809362)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer MakeMap([In] [Out] ref System.Array ParIn, [In] [Out] ref System.Array RowDataIn, [In] [Out] ref System.Array ParOut, [In] [Out] ref System.Array RowDataOut);
        
        [DispId(1610809364)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqTestCmd();
        
        [DispId(1610809370)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqMemCmd([In] [Out] ref System.Array ParData, [In] [Out] ref System.Array RowData);
        
        [DispId(1610809372)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqTestCmdExt([In] [Out] ref int NBlock, [In] [Out] ref int NSeq, [In] [Out] ref int NCommandTot, [In] [Out] ref int NCommand);
        
        /// <summary>
        /// Returns a VARIANT boxed as object rather than an enAnswer.
        /// </summary>
        [DispId(1610809378)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object ReqMemCmdExt([In] [Out] ref int NBlock, [In] [Out] ref int NSeq, [In] [Out] ref int NCommandTot, [In] [Out] ref int NCommand, [In] [Out] ref System.Array ParData, [In] [Out] ref System.Array RowData);
        
        [DispId(1610809382)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqVersionBrand([In] [Out] ref int VerFW, [In] [Out] ref int BuildFW, [In] [Out] ref int Brand);
        
        [DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        GestIR.enAnswer ReqReset();

        /// <summary>
        /// Object types for ObjectType; the stereo command type is 6, the value the library
        /// keeps as glcObjTypeStereo.
        /// </summary>
        public enum eIRObject
        {
            /// <summary>
            /// Used as (int)_IRManager.eIRObject.tStereoCommand when setting the int ObjectType
            /// property on IRManager___v2 or IRManager___v3.
            /// </summary>
            tStereoCommand = 6,
        }
    }
    
    /// <summary>
    /// Values cross COM as 32-bit unsigned codes, so each number here must stay equal to what the
    /// component returns; renumbering changes how every result is read.
    /// </summary>
    [GuidAttribute("3147B335-DC13-4795-9027-2A41CFE844AB")]
    public enum enAnswer
    {
        /// <summary>
        /// 0 is also default(enAnswer), so an unassigned enAnswer reads as AnsComplete; because
        /// CMD_OK has the same value, a switch cannot list both names as separate cases, and
        /// ToString may print either name.
        /// </summary>
        AnsComplete = 0,

        /// <summary>
        /// Alias of AnsComplete, the name the library's callers use.
        /// </summary>
        CMD_OK = AnsComplete,

        AnsNoAnswer = 1,

        AnsNACK = 2,

        AnsErrorRxCommand = 3,

        AnsErrorSystem = 4,

        AnsErrorObject = 5,

        AnsErrorRxData = 6,

        AnsErrorCRC = 7,

        AnsErrorDataNotEnough = 8,

        AnsFramePress1Not3 = 9,

        AnsFramePress2Not3 = 10,

        AnsFramePress1DataInvalid = 11,

        AnsFramePress2dataInvalid = 12,

        AnsGeneralError = 13,

        /// <summary>
        /// The named codes run from 0 to 14 without gaps; a code outside that range still converts
        /// to enAnswer without error, and Enum.IsDefined returns false for it.
        /// </summary>
        AnsErrorParNotEnough = 14,
    }
    
    /// <summary>
    /// Each member's value is the baud rate itself, so an int rate casts straight to it, e.g.
    /// (enBaudRate)38400 is BaudRate38400.
    /// </summary>
    [GuidAttribute("4945EE0C-9E3F-4085-9B2E-46BD7A703C7A")]
    public enum enBaudRate
    {
        /// <summary>
        /// BR_9600 shares this value, so ToString on 9600 may return either name.
        /// </summary>
        BaudRate9600 = 9600,

        /// <summary>
        /// Alias of BaudRate9600, the name the library's callers use.
        /// </summary>
        BR_9600 = BaudRate9600,

        BaudRate19200 = 19200,

        BaudRate38400 = 38400,

        BaudRate57600 = 57600,

        /// <summary>
        /// Any other int can still be cast to enBaudRate, e.g. (enBaudRate)14400, which gives an
        /// unnamed value that nothing here rejects.
        /// </summary>
        BaudRate115200 = 115200,
    }
}
