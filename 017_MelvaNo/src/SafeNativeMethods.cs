/*
 * Declares the PC/SC functions of winscard.dll, with the structures and constants they exchange.
 * Managed code uses them to establish a context, list readers, wait for reader changes, connect to
 * a card, exchange APDUs and release handles. A context from SCardEstablishContext feeds the
 * listing, status and connect calls. The card handle from SCardConnect feeds the transmit,
 * attribute, transaction, reconnect and disconnect calls. Every function returns a status code,
 * where zero means success.
 */
namespace MelvaNo
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// Mirrors the native reader state record passed in arrays to SCardGetStatusChange; field order
    /// and the 36-byte ATR array must match the native layout.
    /// </summary>
    internal struct SCARD_READERSTATE
    {
      [MarshalAs(UnmanagedType.LPTStr)]
      public string szReader;
      public System.IntPtr pvUserData;
      /// <summary>
      /// The caller sets dwCurrentState to the state it last saw; the call writes the observed
      /// state into dwEventState, which is fed back as the next current state.
      /// </summary>
      public uint dwCurrentState;
      public uint dwEventState;
      public uint cbAtr;
      [MarshalAs(UnmanagedType.ByValArray, SizeConst = 36)]
      public byte[] rgbAtr;
    }
    
    /// <summary>
    /// Sent ahead of each transmit: the protocol returned by SCardConnect and the header size, 8
    /// bytes for these two uints.
    /// </summary>
    internal struct SCARD_IO_REQUEST
    {
      /// <summary>
      /// pci = Protocol Control Information
      /// </summary>
      public uint protocol, pciLength;
    }

    [SuppressUnmanagedCodeSecurity()]
    internal static class SafeNativeMethods
    {
        public const uint SCARD_SHARE_SHARED = 2;
        /// <summary>
        /// T0 and T1 are bit flags, so passing 3 to SCardConnect lets the service pick either, and
        /// the chosen one comes back in pdwActiveProtocol.
        /// </summary>
        public const uint SCARD_PROTOCOL_T0 = 1;
        public const uint SCARD_PROTOCOL_T1 = 2;
        public const uint SCARD_LEAVE_CARD = 0;

        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardEstablishContext
            (uint dwScope, System.IntPtr pvReserved1, System.IntPtr pvReserved2, ref System.IntPtr phContext);
        
        [DllImport("winscard.dll", SetLastError = true)] 
        internal static extern uint SCardReleaseContext(IntPtr hContext);
        
        [DllImport("winscard.dll", CharSet=CharSet.Auto, SetLastError = true)]
        internal static extern uint SCardConnect(
            IntPtr hContext, 
            [MarshalAs(UnmanagedType.LPTStr)] string szReader,
            uint dwShareMode,
            uint dwPreferredProtocols,
            ref System.IntPtr phCard, 
            ref uint pdwActiveProtocol);

        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardDisconnect(IntPtr hCard, uint dwDisposition);
        
        /// <summary>
        /// Reader names arrive as ANSI bytes, each null-terminated, with an extra null ending the
        /// list; pcchReaders passes the buffer size in and receives the length used.
        /// </summary>
        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardListReadersA(IntPtr hContext, Byte[] mszGroups, Byte[] mszReaders, ref uint pcchReaders);

        /// <summary>
        /// With no CharSet given, the marshaller uses ANSI and binds the A entry point; the caller
        /// owns the unmanaged memory behind tmszReaders.
        /// </summary>
        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardListReaders(IntPtr hContext,
          [MarshalAs(UnmanagedType.LPStr)] string mszGroups, IntPtr tmszReaders, ref int pcchReaders);        

        /// <summary>
        /// pcbRecvLength carries the receive buffer size in and the response length out;
        /// IntPtr.Zero may be passed for pioRecvPci.
        /// </summary>
        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardTransmit(
            IntPtr hCard, 
            [In] ref SCARD_IO_REQUEST pioSendPci,
            byte[] pbSendBuffer,
            uint cbSendLength,
            IntPtr pioRecvPci,
            [Out] byte[] pbRecvBuffer,
            ref uint pcbRecvLength);
        
        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardGetAttrib (
            IntPtr hCard,
            uint dwAttrId,
            [Out] byte[] pbAttr,
            ref uint pcbAttrLen);

        [DllImport("winscard.dll", CharSet=CharSet.Auto, SetLastError = true)]
        internal static extern uint SCardGetStatusChange (
            IntPtr hContext,
            uint dwTimeout,
            [In,Out] SCARD_READERSTATE[] rgReaderStates,
            uint cReaders
            );

        /// <summary>
        /// Ends a pending SCardGetStatusChange on the same context, which lets another thread stop
        /// a blocking wait.
        /// </summary>
        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardCancel(IntPtr hContext);

        /// <summary>
        /// Each begin must be paired with SCardEndTransaction, or other connections to the shared
        /// card stay blocked.
        /// </summary>
        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardBeginTransaction(IntPtr hCard);

        [DllImport("winscard.dll", SetLastError = true)]
        internal static extern uint SCardEndTransaction(IntPtr hCard, uint dwDisposition);

        /// <summary>
        /// Initialization takes a disposition such as SCARD_LEAVE_CARD, applied to the card before
        /// the connection is restored.
        /// </summary>
        [DllImport("winscard.dll", CharSet = CharSet.Auto, SetLastError = true)]
        internal static extern uint SCardReconnect(IntPtr hCard, 
                                                   uint dwShareMode, 
                                                   uint dwPreferredProtocols, 
                                                   uint Initialization,
                                                   ref uint pdwActiveProtocol);
    }
}
