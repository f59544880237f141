/*
 * Reads identity fields, a photo and X.509 certificates from smart cards through the Windows
 * smart-card API (the SCard* calls), and checks those certificates against an embedded issuer
 * certificate by CRL or OCSP. Reader names and each reader's handle, protocol, card type and
 * caches sit in parallel lists that ListReaders rebuilds together, so one ReaderIndex addresses
 * the same slot in every list. A data request connects on demand: Connect stores the handle, then
 * GetATR fixes the card type. Reads sit inside Begin/EndTransaction, pull card files through
 * ReadMPCOSData and ReadBinary, and map byte ranges to named fields using an XML layout chosen by
 * the application version stored in file 1. Two background threads block in SCardGetStatusChange:
 * one watches reader arrival and removal and rebuilds the lists, the other watches card insertion
 * and removal, resets handles and caches, and raises the public events.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.RegularExpressions;
using Org.BouncyCastle.X509.Store;
using Org.BouncyCastle.X509;
using Org.BouncyCastle.Utilities.Collections;
using Org.BouncyCastle.Asn1;
using Org.BouncyCastle.OpenSsl;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.Crypto.Agreement;
using Org.BouncyCastle.Cms;
using System.Globalization;
using System.Xml.Linq;
using Org.BouncyCastle.Crypto.Parameters;
using System.IO;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Threading;
using System.Security.Principal;

namespace MelvaNo
{
    /// <summary>
    /// COM-visible entry point. Every public member takes a ReaderIndex, which is a position in the
    /// list GetReaders returns. Positions can shift whenever ListReaders rebuilds that list after a
    /// reader is attached or detached, so an index is only meaningful for the reader list that was
    /// current when it was obtained.
    /// </summary>
    [ComVisible(true)]
    public class PACMAN
    {
        /// <summary>
        /// Raised from the card-monitor thread with the index of the reader whose card was just
        /// inserted. Handlers run on that background thread, not on the thread that created the
        /// object.
        /// </summary>
        public delegate void CardConnectionHandler(int ReaderIndex);

        /// <summary>
        /// Raised from the card-monitor thread with the index of the reader whose card was removed.
        /// By the time it fires, that reader's handle, card type and caches have already been reset
        /// through Disconnect.
        /// </summary>
        public delegate void CardDisconnectionHandler(int ReaderIndex);

        /// <summary>
        /// Raised by the reader-monitor thread after the reader lists have been rebuilt. It carries
        /// no data, so handlers call GetReaders again to learn the new names and indexes.
        /// </summary>
        public delegate void ReadersStateChanged();

        /// <summary>
        /// Keys into the per-reader element dictionaries. Each must equal the name attribute of an
        /// element in the card layout XML, with three exceptions. PASSPORT_ is added by
        /// PopulateCachedCardInfo itself. ARABIC_NAME_FULL_ and LATIN_NAME_FULL_ are recognised
        /// only by GetSpecificData, which reads the whole name range in one command.
        /// </summary>
        public const string APPLICATION_VERSION_ = "APPLICATION-VERSION";
        public const string CIVIL_NO_ = "CIVIL-NO";
        public const string A_TITLE_ = "A-TITLE";
        public const string ARABIC_NAME_1_ = "ARABIC-NAME-1";
        public const string ARABIC_NAME_2_ = "ARABIC-NAME-2";
        public const string ARABIC_NAME_3_ = "ARABIC-NAME-3";
        public const string ARABIC_NAME_4_ = "ARABIC-NAME-4";
        public const string ARABIC_NAME_FULL_ = "Arabic_Name_Full";
        public const string LATIN_NAME_1_ = "LATIN-NAME-1";
        public const string LATIN_NAME_2_ = "LATIN-NAME-2";
        public const string LATIN_NAME_3_ = "LATIN-NAME-3";
        public const string LATIN_NAME_4_ = "LATIN-NAME-4";
        public const string LATIN_NAME_FULL_ = "English_Name_Full";
        public const string SEX_ARABIC_TEXT_ = "SEX-ARABIC-TEXT";
        public const string SEX_LATIN_TEXT_ = "SEX-LATIN-TEXT";
        public const string NATIONALITY_ARABIC_TEXT_ = "NATIONALITY-ARABIC-TEXT";
        public const string NATIONALITY_LATIN_ALPHA_CODE_ = "NATIONALITY-LATIN-ALPHA-CODE";
        public const string BIRTH_DATE_ = "BIRTH-DATE";
        public const string CARD_ISSUE_DATE_ = "CARD-ISSUE-DATE";
        public const string CARD_EXPIRY_DATE_ = "CARD-EXPIRY-DATE";
        public const string DOCUMENT_NO_ = "DOCUMENT-NO";
        public const string CARD_SERIAL_NO_ = "CARD-SERIAL-NO";
        public const string MOI_REFERENCE_ = "MOI-REFERENCE";
        public const string MOI_REFERENCE_INDIC_ = "MOI-REFERENCE-INDIC";
        public const string ADDRESS_UNIQUE_KEY_ = "ADDRESS-UNIQUE-KEY";
        public const string DESTRICT_ = "DESTRICT";
        public const string BLOCK_NO_ = "BLOCK-NO";
        public const string STREET_NAME_ = "STREET-NAME";
        public const string BUILDING_PLOT_NO_ = "BUILDING-PLOT-NO";
        public const string UNIT_TYPE_ = "UNIT-TYPE";
        public const string UNIT_NO_ = "UNIT-NO";
        public const string FLOOR_NO_ = "FLOOR-NO";
        public const string BLOOD_TYPE_ = "BLOOD-TYPE";
        public const string GUARDIAN_CIVIL_ID_NO_ = "GUARDIAN-CIVIL-ID-NO";
        public const string TEL_1_ = "TEL-1";
        public const string TEL_2_ = "TEL-2";
        public const string E_MAIL_ADDRESS_ = "E-MAIL-ADDRESS";
        public const string ADDITIONAL_F_1_ = "ADDITIONAL-F-1";
        public const string ADDITIONAL_F_2_ = "ADDITIONAL-F-2";
        public const string PHOTO_LENGTH_ = "PHOTO-LENGTH";
        public const string PHOTO_ = "PHOTO";
        public const string PASSPORT_ = "PASSPORT";

        /// <summary>
        /// Main resource-manager context used for listing readers and for every SCardConnect.
        /// InitializeAndListReaders replaces it, and Dispose cancels and releases it.
        /// </summary>
        IntPtr context;
        /// <summary>
        /// Separate contexts owned by the reader-monitor and card-monitor threads. Because they are
        /// separate, SCardCancel on one of them wakes only that thread's blocking wait and leaves
        /// the other monitor running.
        /// </summary>
        IntPtr ReaderChangeContext;
        IntPtr CardChangeContext;
        /// <summary>
        /// Readers, CardHandles, MavCardType, ActiveProtocol and the two cache lists are kept at
        /// equal length. ListReaders clears and refills all of them together under readersLock, and
        /// element i of each list describes reader i.
        /// </summary>
        List<string> Readers;  //A list of readers attached to the system
        /// <summary>
        /// A zero handle means the reader is not connected. Connect fills the slot, Disconnect sets
        /// it back to zero, and most public methods test for zero before sending anything.
        /// </summary>
        List<IntPtr> CardHandles;  //A list of card handles corresponding to active connections to readers
        List<uint> MavCardType;   //A list of card types (MAV-1/MAV-3/MAV-4)
        List<uint> ActiveProtocol;  //A list of active protocols corresponding to active connections to readers
        /// <summary>
        /// MAVCARDUNKNOWN reaches the default branches of the data and PIN switches. ReadMPCOSData,
        /// GetSpecificData and IsCardPinLocked then throw NoCardAvailableException.
        /// </summary>
        const uint MAVCARDUNKNOWN = 0x0; //not MAV1, MAV3 or MAV4 card
        const uint MAV1CARD = 0x1;  //specific card types
        const uint MAV3CARD = 0x3;
        const uint MAV4CARD = 0x4;

        /// <summary>
        /// Values passed to ReadBinary as the amount Offset grows after each 252-byte (0xFC) read.
        /// GetSpecificData divides MAV1 byte indexes by 4, so MAV1 offsets count 4-byte units and
        /// 63 × 4 = 252 bytes. The other types use byte offsets and advance by 252.
        /// </summary>
        const int MPCOSAdv = 0x3F;  //MPCOS Advancement with MAC operation
        const int GemSafeAdv = 0xFC;  //GemSafe Advancement with MAC operation

        /// <summary>
        /// The first nine bytes of file 1 must be all digits to count as an application version.
        /// Otherwise DEFAULTAPPVERSION names the layout XML to load.
        /// </summary>
        const string APPVERSIONREGEX = @"^[0-9]+$";
        const string DEFAULTAPPVERSION = "111005711";
        /// <summary>
        /// Each pattern is matched, unanchored, against the uppercase ATR hex from ConvertToString,
        /// and the match is case-sensitive. The (2|5|7|8) group lets a single hex digit vary, so
        /// each pattern accepts four ATR values.
        /// </summary>
        const string MAV1ATRREGEX = @"3B6A00008065A2014{1}(2|5|7|8){1}013D72D643";
        const string MAV3ATRREGEX = @"3B7F960000803180655{1}(2|5|7|8){1}850300EF124140829000";
        const string MAV4ATRREGEX = @"3B7F960000803180656{1}(2|5|7|8){1}850300EF124140829000";
        /// <summary>
        /// Hex command strings that Transmit sends unchanged. MAV3SELECTAID and MAV4SELECTAID hold
        /// the same text, so those two types open the same application.
        /// </summary>
        const string MAV1SELECTAID = "00A4040010A0000000183003010000000000000000";
        const string MAV1SELECTGEMSAFE = "00A404000cA0000000180c000001634200";
        const string MAV3SELECTAID = "00A404000cA00000001840000001634200";
        const string MAV4SELECTAID = "00A404000cA00000001840000001634200";
        /// <summary>
        /// Compared with the whole response hex in IsCardPinLocked, so SWPINLOCKEDRESULT matches
        /// only a reply made of the status word alone. SWRESULTOK is compared with the last four
        /// characters only.
        /// </summary>
        const string SWPINLOCKEDRESULT = "6983";
        const string SWRESULTOK = "9000";

        /// <summary>
        /// Element i is the decoded field dictionary for reader i, or null until
        /// PopulateCachedCardInfo stores one. Card insertion, card removal, Disconnect and a list
        /// rebuild all put it back to null.
        /// </summary>
        List<Dictionary<string, CardElement>> ListOfCachedCardInfo;  //A list that caches card reads
        /// <summary>
        /// Filled by ReadAllCertificates. A null entry means "not read", so a card on which no
        /// certificate could be parsed is read again on every call.
        /// </summary>
        List<X509Certificate2[]> ListOfCachedCertificates;  //A list that caches card certificates
        /// <summary>
        /// Created once in the constructor around the embedded issuer certificate and used only by
        /// ValidateCertificateWithCRL.
        /// </summary>
        PACICRLVerifier crl;

        /// <summary>
        /// These locks are static, so every PACMAN instance in the process shares them.
        /// cardMonitorLock and readerMonitorLock let only one card-monitor loop and one
        /// reader-monitor loop run at a time. readersLock guards rebuilding and copying the
        /// parallel lists. cardEventLock serialises the handling of card state changes.
        /// </summary>
        readonly static object cardMonitorLock = new object();
        readonly static object readerMonitorLock = new object();
        readonly static object readersLock = new object();
        readonly static object cardEventLock = new object();

        /// <summary>
        /// Source of the embedded resources: the layout XML files and the issuer certificate.
        /// </summary>
        private Assembly MyAssembly;

        /// <summary>
        /// Background threads started by ListReaders and InitializeAndListReaders. Each exits when
        /// its SCardGetStatusChange call returns anything other than success or timeout, including
        /// the cancel code produced by SCardCancel.
        /// </summary>
        Thread CardStatusThread = null;
        Thread ReaderStatusThread = null;
        /// <summary>
        /// Resource-manager return codes. They are compared with native results and turned into
        /// exception types by SmartCardErrorHandler.
        /// </summary>
        const uint SCARD_W_RESET_CARD = 0x80100068;
        const uint SCARD_W_REMOVED_CARD = 0x80100069;  //Card has been removed

        const uint SCARD_E_CANCELLED = 0x80100002;
        const uint SCARD_E_CARD_UNSUPPORTED = 0x8010001C;
        const uint SCARD_E_INVALID_CHV = 0x8010002A;
        const uint SCARD_E_INVALID_PARAMETER = 0x80100004;
        const uint SCARD_E_NO_SERVICE = 0x8010001D;
        const uint SCARD_E_NO_SMARTCARD = 0x8010000C;
        const uint SCARD_E_READER_UNAVAILABLE = 0x80100017;
        const uint SCARD_E_NOT_READY = 0x80100010;
        const uint SCARD_E_READER_UNSUPPORTED = 0x8010001A;
        const uint SCARD_E_SERVICE_STOPPED = 0x8010001E;
        const uint SCARD_W_CHV_BLOCKED = 0x8010006C;
        const uint SCARD_W_WRONG_CHV = 0x8010006B;
        const uint SCARD_W_UNSUPPORTED_CARD = 0x80100065;
        const uint SCARD_W_UNRESPONSIVE_CARD = 0x80100066;
        const uint SCARD_W_UNPOWERED_CARD = 0x80100067;
        const uint SCARD_E_NO_READERS_AVAILABLE = 0x8010002E;

        const uint STG_E_INVALIDPARAMETER = 0x80030057;
        const uint SCARD_E_TIMEOUT = 0x8010000A;
        const uint ERROR_INVALID_HANDLE = 6;
        const uint SCARD_S_SUCCESS = 0x00000000;
        /// <summary>
        /// SCARD_STATE_* values are bit flags. The monitor loops test them with &amp; against
        /// dwEventState (the state now) and dwCurrentState (the state last recorded).
        /// </summary>
        const uint SCARD_STATE_CHANGED = 0x00000002;
        const uint SCARD_STATE_IGNORE = 0x00000001;
        const uint SCARD_STATE_PRESENT = 0x00000020;
        const uint SCARD_STATE_EMPTY = 0x00000010;
        const uint SCARD_STATE_MUTE = 0x00000200;
        const uint NO_MEDIA_IN_DRIVE = 0x00000458;
        /// <summary>
        /// Dispositions for SCardDisconnect and SCardEndTransaction: leave the card as it is, or
        /// reset it. Dispose uses the reset; every other call leaves the card.
        /// </summary>
        const uint SCARD_LEAVE_CARD = 0x0000;
        const uint DISCONNECT_RESET = 0x0001;

        const uint SCARD_SCOPE_USER = 0x0000;
        const uint SCARD_STATE_UNAWARE = 0x00000000;
        const uint SCARD_SHARE_SHARED = 0x0002;
        const uint SCARD_PROTOCOL_UNDEFINED = 0x0000;
        const uint SCARD_PROTOCOL_T0 = 0x0001;
        const uint SCARD_PROTOCOL_T1 = 0x0002;
        const uint SCARD_PROTOCOL_ANY = SCARD_PROTOCOL_T0 | SCARD_PROTOCOL_T1;
        const uint SCARD_ATTR_ATR_STRING = 0x00090303;
        /// <summary>
        /// MAX_ATR_SIZE doubles as the size of every response buffer, 256 bytes. MAX_APDU_LENGTH
        /// counts hex characters, so 512 allows a command of up to 256 bytes.
        /// </summary>
        const uint MAX_ATR_SIZE = 256;
        const int MAX_APDU_LENGTH = 512;

        /// <summary>
        /// Raised from the monitor threads. Handlers run there and can run at the same time as
        /// calls made from other threads.
        /// </summary>
        public event CardConnectionHandler CardConnectionEvent;
        public event CardDisconnectionHandler CardDisconnectionEvent;
        public event ReadersStateChanged ReadersEvent;

        /// <summary>
        /// One named field of the card layout. Index and ByteSize give its byte range inside File,
        /// which holds the file number as text. Length is a separate size attribute from the
        /// layout, used as a character count for the serial number, and Value is the decoded text.
        /// Every number stays a string and is parsed where it is used.
        /// </summary>
        private class CardElement
        {
            public string Value;
            public string Index;
            public string Length;
            public string ByteSize;
            public string File;
            public string Type;
            public string Name;

            public CardElement()
            {
            }

        }

        /// <summary>
        /// Loads the embedded BouncyCastle assembly and hooks AssemblyResolve before any code that
        /// uses Org.BouncyCastle types runs. It then builds the CRL verifier from the embedded
        /// issuer certificate and lists the readers. A failure to establish the main context throws
        /// out of the constructor.
        /// </summary>
        public PACMAN()
        {
            MyAssembly = Assembly.GetExecutingAssembly();
            EmbeddedAssembly.Load("MelvaNo.Resources.BouncyCastle.Crypto.dll", "BouncyCastle.Crypto.dll");

            // The runtime calls this handler with the full assembly name when normal probing
            // fails, and EmbeddedAssembly.Get supplies the copy loaded above.
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);

            // Get root CA certificate
            X509Certificate2 certCA = GetCertificateFromResource("PACIIDIssuanceCA.cer");
            crl = new PACICRLVerifier(certCA);

            // Establishes the main context, starts the reader monitor and fills the reader lists,
            // which in turn starts the card monitor.
            InitializeAndListReaders();
        }

        /// <summary>
        /// No public Dispose exists, so this finalizer is the only path to Dispose(true). Native
        /// handles and contexts are therefore released only when the garbage collector finalizes
        /// the object.
        /// </summary>
        ~PACMAN()
        {
            Dispose(true);
        }

        /// <summary>
        /// Disconnects every reader with a reset, then cancels any blocking wait on each of the
        /// three contexts before releasing them, and finally aborts the monitor threads. Cancelling
        /// first makes the pending SCardGetStatusChange calls return before their contexts go away.
        /// </summary>
        protected void Dispose(bool disposing)
        {
            if (disposing)
            {
                int ReadersLength = 0;
                lock (readersLock)
                {
                    if (Readers != null)
                        ReadersLength = Readers.Count;
                    // Runs under readersLock, so the lists cannot be rebuilt while each reader is
                    // being disconnected.
                    for (int i = 0; i < ReadersLength; i++)
                    {
                        Disconnect(i, DISCONNECT_RESET);
                    }
                }
                if (context != (IntPtr)0)
                {
                    SafeNativeMethods.SCardCancel(context);
                }
                if (ReaderChangeContext != (IntPtr)0)
                    SafeNativeMethods.SCardCancel(ReaderChangeContext);
                if (CardChangeContext != (IntPtr)0)
                    SafeNativeMethods.SCardCancel(CardChangeContext);
                if (context != (IntPtr)0)
                {
                    ReleaseContext(context);
                }
                if (ReaderChangeContext != (IntPtr)0)
                    ReleaseContext(ReaderChangeContext);
                if (CardChangeContext != (IntPtr)0)
                    ReleaseContext(CardChangeContext);
                // Gives the monitor threads a short window to leave their cancelled waits before
                // they are aborted.
                Thread.Sleep(200);
                if (CardStatusThread != null)
                    CardStatusThread.Abort();
                if (ReaderStatusThread != null)
                    ReaderStatusThread.Abort();
            }
        }
        /// <summary>
        /// Returns a fresh copy of the reader names. Reset forces a new SCardListReaders call;
        /// otherwise a non-empty cached list is returned as is. A
        /// SmartCardServiceUnavailableException triggers one full re-initialisation and a retry.
        /// Null means the list call reported no readers, since other errors throw from ListReaders.
        /// </summary>
        public string[] GetReaders(bool Reset)
        {
            uint Result;
            string[] Array;
            if (Reset)
            {
                try
                {
                    Result = ListReaders();
                }
                catch (SmartCardServiceUnavailableException ex)
                {
                    // Re-initialising creates a new main context, reader monitor and set of lists
                    // before the second attempt. If that attempt fails too, its exception reaches
                    // the caller.
                    InitializeAndListReaders();
                    Result = ListReaders();
                }
                if (Result == 0)
                {
                    Array = new string[Readers.Count];
                    for (int i = 0; i < Array.Length; i++)
                        Array[i] = Readers[i];
                    return Array;
                }
                else
                    return null;
            }
            // Fast path that reuses the list built by ListReaders, either from an earlier call or
            // from the reader monitor.
            if (Readers != null && Readers.Count != 0)
            {
                lock (readersLock)
                {
                    String[] rdrs = new String[Readers.Count];
                    if (rdrs.Length == 0)
                        return null;
                    for (int i = 0; i < rdrs.Length; i++)
                        rdrs[i] = Readers[i];
                    return rdrs;
                }
            }
            else
            {
                try
                {
                    Result = ListReaders();
                }
                catch (SmartCardServiceUnavailableException ex)
                {
                    InitializeAndListReaders();
                    Result = ListReaders();
                }
                if (Result == 0)
                {
                    lock (readersLock)
                    {
                        Array = new string[Readers.Count];
                        for (int i = 0; i < Array.Length; i++)
                            Array[i] = Readers[i];
                        return Array;
                    }
                }
                else
                    return null;
            }
        }


        /// <summary>
        /// Each field getter reads through GetElement. The first call for a reader decodes the
        /// whole card into the cache, and later calls are answered from memory until the card is
        /// removed, reinserted or the list is rebuilt.
        /// </summary>
        public string Application_Version(int ReaderIndex)
        {
            return GetElement(ReaderIndex, APPLICATION_VERSION_);
        }

        public string Civil_ID(int ReaderIndex)
        {
            return GetElement(ReaderIndex, CIVIL_NO_);
        }

        public string Title(int ReaderIndex)
        {
            return GetElement(ReaderIndex, A_TITLE_);
        }

        public string Arabic_Name_1(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ARABIC_NAME_1_);
        }

        /// <summary>
        /// Joins the four cached parts with single spaces, so an empty part leaves a double space:
        /// parts "A", "", "C", "D" give "A  C D". This differs from GetSpecificData with
        /// ARABIC_NAME_FULL_, which reads the range in one command and collapses NUL runs instead.
        /// </summary>
        public string Arabic_Name_Full(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ARABIC_NAME_1_) + ' ' + GetElement(ReaderIndex, ARABIC_NAME_2_) + ' ' + GetElement(ReaderIndex, ARABIC_NAME_3_) + ' ' + GetElement(ReaderIndex, ARABIC_NAME_4_);
        }

        public string Arabic_Name_2(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ARABIC_NAME_2_);
        }

        public string Arabic_Name_3(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ARABIC_NAME_3_);
        }

        public string Arabic_Name_4(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ARABIC_NAME_4_);
        }

        /// <summary>
        /// Same joining as Arabic_Name_Full, over the four Latin parts.
        /// </summary>
        public string English_Name_Full(int ReaderIndex)
        {
            return GetElement(ReaderIndex, LATIN_NAME_1_) + ' ' + GetElement(ReaderIndex, LATIN_NAME_2_) + ' ' + GetElement(ReaderIndex, LATIN_NAME_3_) + ' ' + GetElement(ReaderIndex, LATIN_NAME_4_);
        }

        public string English_Name_1(int ReaderIndex)
        {
            return GetElement(ReaderIndex, LATIN_NAME_1_);
        }

        public string English_Name_2(int ReaderIndex)
        {
            return GetElement(ReaderIndex, LATIN_NAME_2_);
        }

        public string English_Name_3(int ReaderIndex)
        {
            return GetElement(ReaderIndex, LATIN_NAME_3_);
        }

        public string English_Name_4(int ReaderIndex)
        {
            return GetElement(ReaderIndex, LATIN_NAME_4_);
        }

        /// <summary>
        /// Returns an empty string unless the layout fix-up in PopulateCachedCardInfo moved a value
        /// into PASSPORT_.
        /// </summary>
        public string Passport(int ReaderIndex)
        {
            return GetElement(ReaderIndex, PASSPORT_);
        }

        public string Sex_Arabic(int ReaderIndex)
        {
            return GetElement(ReaderIndex, SEX_ARABIC_TEXT_);
        }

        public string Sex_English(int ReaderIndex)
        {
            return GetElement(ReaderIndex, SEX_LATIN_TEXT_);
        }

        public string Nationality_Arabic(int ReaderIndex)
        {
            return GetElement(ReaderIndex, NATIONALITY_ARABIC_TEXT_);
        }

        public string Nationality_English(int ReaderIndex)
        {
            return GetElement(ReaderIndex, NATIONALITY_LATIN_ALPHA_CODE_);
        }

        public string Birthdate(int ReaderIndex)
        {
            return GetElement(ReaderIndex, BIRTH_DATE_);
        }

        public string Card_Issue_Date(int ReaderIndex)
        {
            return GetElement(ReaderIndex, CARD_ISSUE_DATE_);
        }

        public string Card_Expiry_Date(int ReaderIndex)
        {
            return GetElement(ReaderIndex, CARD_EXPIRY_DATE_);
        }

        public string Document_Number(int ReaderIndex)
        {
            return GetElement(ReaderIndex, DOCUMENT_NO_);
        }

        public string Card_Serial_Number(int ReaderIndex)
        {
            return GetElement(ReaderIndex, CARD_SERIAL_NO_);
        }

        public string MOI_Reference(int ReaderIndex)
        {
            return GetElement(ReaderIndex, MOI_REFERENCE_);
        }

        public string MOI_Reference_Indic(int ReaderIndex)
        {
            return GetElement(ReaderIndex, MOI_REFERENCE_INDIC_);
        }

        public string Address_Unique_Key(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ADDRESS_UNIQUE_KEY_);
        }

        public string District(int ReaderIndex)
        {
            return GetElement(ReaderIndex, DESTRICT_);
        }

        public string Block_Number(int ReaderIndex)
        {
            return GetElement(ReaderIndex, BLOCK_NO_);
        }

        public string Street_Name(int ReaderIndex)
        {
            return GetElement(ReaderIndex, STREET_NAME_);
        }

        public string Building_Plot_Number(int ReaderIndex)
        {
            return GetElement(ReaderIndex, BUILDING_PLOT_NO_);
        }

        public string Unit_Type(int ReaderIndex)
        {
            return GetElement(ReaderIndex, UNIT_TYPE_);
        }

        public string Unit_Number(int ReaderIndex)
        {
            return GetElement(ReaderIndex, UNIT_NO_);
        }

        public string Floor_Number(int ReaderIndex)
        {
            return GetElement(ReaderIndex, FLOOR_NO_);
        }

        public string Blood_Type(int ReaderIndex)
        {
            return GetElement(ReaderIndex, BLOOD_TYPE_);
        }

        public string Guardian_Civil_ID(int ReaderIndex)
        {
            return GetElement(ReaderIndex, GUARDIAN_CIVIL_ID_NO_);
        }

        public string Telephone_1(int ReaderIndex)
        {
            return GetElement(ReaderIndex, TEL_1_);
        }

        public string Telephone_2(int ReaderIndex)
        {
            return GetElement(ReaderIndex, TEL_2_);
        }

        public string E_Mail_Address(int ReaderIndex)
        {
            return GetElement(ReaderIndex, E_MAIL_ADDRESS_);
        }

        public string Additional_F_1(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ADDITIONAL_F_1_);
        }

        public string Additional_F_2(int ReaderIndex)
        {
            return GetElement(ReaderIndex, ADDITIONAL_F_2_);
        }

        /// <summary>
        /// Photo_Length and Photo bypass the cache. Each call reads file 4 and file 1 from the card
        /// again.
        /// </summary>
        public string Photo_Length(int ReaderIndex)
        {
            return GetPhotoOrLength(false, ReaderIndex);
        }

        public string Photo(int ReaderIndex)
        {
            return GetPhotoOrLength(true, ReaderIndex);
        }

        /* Converts a hex string into a byte array, null if it is empty or not hex */
        public static byte[] ConvertToByteArray(string s)
        {
            // Each pair of characters is parsed as base 16, so "0A1B" gives {0x0A, 0x1B}. The
            // input must have even length, because only a FormatException is turned into null.
            // Null or empty input also gives null.
            if (string.IsNullOrEmpty(s))
                return null;
            int HexLength = s.Length;
            byte[] Bytes = new byte[HexLength / 2];
            try
            {
                for (int i = 0; i < HexLength; i += 2)
                    Bytes[i / 2] = Convert.ToByte(s.Substring(i, 2), 16);
            }
            catch (FormatException)
            {
                return null;
            }
            return Bytes;
        }

        /* Converts the first BufferLength bytes of a buffer into a hex string */
        private static string ConvertToString(byte[] Buffer, uint BufferLength)
        {
            // Emits two uppercase hex digits per byte, so {0x3B, 0x6A} with length 2 gives "3B6A".
            // A BufferLength larger than the array is clamped to the array size.
            StringBuilder HexString = new StringBuilder((int)BufferLength);
            int Count = BufferLength <= (uint)Buffer.Length ? (int)BufferLength : Buffer.Length;
            for (int i = 0; i < Count; i++)
                HexString.Append(Buffer[i].ToString("X2"));
            return HexString.ToString();
        }

        private static System.Reflection.Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {

            // Registered in the constructor. It serves assemblies held by EmbeddedAssembly, looked
            // up by the full name the runtime asks for.
            return EmbeddedAssembly.Get(args.Name);
        }

        /// <summary>
        /// Card-monitor loop. It opens its own context, watches every listed reader with
        /// SCardGetStatusChange, and turns state transitions into handle and cache resets plus
        /// CardDisconnectionEvent or CardConnectionEvent. It returns on any wait error other than a
        /// timeout. ListReaders relies on that to stop this loop with SCardCancel before starting a
        /// new one for a changed reader list.
        /// </summary>
        private void MonitorCardStatus()
        {
            lock (cardMonitorLock)
            {
                int ReadersLength = 0;
                SCARD_READERSTATE[] ReaderStates;
                // The reader names are copied into ReaderStates once, under readersLock. A later
                // list rebuild does not change this array, which is why ListReaders cancels the
                // thread and starts a new one.
                lock (readersLock)
                {
                    if (Readers != null)
                        ReadersLength = Readers.Count;

                    uint Result = 0;
                    try
                    {
                        Result = SafeNativeMethods.SCardEstablishContext(SCARD_SCOPE_USER, IntPtr.Zero, IntPtr.Zero, ref CardChangeContext);
                    }
                    catch (Exception ex)
                    {
                        return;
                    }

                    if (Result != SCARD_S_SUCCESS)
                        return;

                    // Starting every reader as UNAWARE makes the first wait return at once with
                    // the real current states.
                    ReaderStates = new SCARD_READERSTATE[ReadersLength];
                    for (int i = 0; i < ReadersLength; i++)
                    {
                        ReaderStates[i].szReader = Readers[i];
                        ReaderStates[i].dwCurrentState = SCARD_STATE_UNAWARE;
                        ReaderStates[i].dwEventState = SCARD_STATE_UNAWARE;
                        ReaderStates[i].cbAtr = 0;
                        ReaderStates[i].pvUserData = new IntPtr(0);
                    }
                }
                while (true) // Monitor yourself as long as reader is attached
                {
                    // The 60-second timeout only bounds each native wait: a timeout just loops
                    // again.
                    uint TimeOut = 60000;
                    // First call, used to update the current state of the readers
                    uint Result = SafeNativeMethods.SCardGetStatusChange(CardChangeContext,
                        TimeOut,
                        ReaderStates,
                        (UInt32)ReadersLength);

                    if (Result == SCARD_E_TIMEOUT)
                        continue;

                    // Any other result, including SCARD_E_CANCELLED from SCardCancel, ends the
                    // thread.
                    if (Result != SCARD_S_SUCCESS)
                        return;


                    lock (cardEventLock)
                    {
                        for (int i = 0; i < ReadersLength; i++)
                        {
                            // Only readers flagged CHANGED are examined. Comparing with the
                            // recorded dwCurrentState separates a real transition from a repeated
                            // report of the same state.
                            if ((ReaderStates[i].dwEventState & SCARD_STATE_CHANGED) == SCARD_STATE_CHANGED)
                            {
                                // Removal means EMPTY now, and the recorded state was neither
                                // EMPTY nor MUTE. On the first pass the recorded state is UNAWARE
                                // (0), so an empty reader also meets this and a disconnection
                                // event is raised for it.
                                if (((SCARD_STATE_EMPTY & ReaderStates[i].dwEventState) == SCARD_STATE_EMPTY)
                                    && ((ReaderStates[i].dwCurrentState & SCARD_STATE_EMPTY) != SCARD_STATE_EMPTY)
                                    && ((ReaderStates[i].dwCurrentState & SCARD_STATE_MUTE) != SCARD_STATE_MUTE))
                                {
                                    //Card Removed from reader
                                    lock (readersLock)
                                    {
                                        // The bound check covers a list that was rebuilt to fewer
                                        // readers after this thread copied the names.
                                        if (i < Readers.Count)
                                        {
                                            // Disconnect with LEAVE zeroes the handle and both
                                            // caches. Passing "0" to MatchMavATR sets the type to
                                            // MAVCARDUNKNOWN.
                                            Result = Disconnect(i, SCARD_LEAVE_CARD);
                                            MatchMavATR(i, "0"); //0 will fail regex test and return MAVCARDUNKNOWN
                                        }
                                    }
                                    if (CardDisconnectionEvent != null)
                                        CardDisconnectionEvent(i);
                                }
                                else if (((SCARD_STATE_PRESENT & ReaderStates[i].dwEventState) == SCARD_STATE_PRESENT)
                                    && ((ReaderStates[i].dwCurrentState & SCARD_STATE_PRESENT) != SCARD_STATE_PRESENT)
                                    && ((ReaderStates[i].dwEventState & SCARD_STATE_MUTE) != SCARD_STATE_MUTE))
                                {
                                    //Card inserted into reader
                                    Thread.Sleep(100);
                                    // Insertion means PRESENT now and not MUTE, and the recorded
                                    // state was not PRESENT, so readers already holding a card
                                    // also fire on the first pass. The caches are reset here only
                                    // when a handler is subscribed; removal has already cleared
                                    // them through Disconnect. The 100 ms and 200 ms pauses delay
                                    // the event after insertion.
                                    if (CardConnectionEvent != null)
                                    {
                                        lock (readersLock)
                                        {
                                            if (i < Readers.Count)
                                            {
                                                ListOfCachedCardInfo[i] = null;
                                                ListOfCachedCertificates[i] = null;
                                            }
                                        }
                                        Thread.Sleep(200);
                                        CardConnectionEvent(i);
                                    }
                                }
                            }
                            // Recording the event state as the new current state makes the next
                            // wait block until something changes again. Without it the call would
                            // keep returning at once with the same change.
                            ReaderStates[i].dwCurrentState = ReaderStates[i].dwEventState;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reader-monitor loop. It waits on the PnP notification pseudo-reader, whose state changes
        /// when a reader is attached or detached. On a change it stops the card monitor, rebuilds
        /// the reader lists through GetReaders(false) and raises ReadersEvent. Errors raised
        /// through SmartCardErrorHandler here are thrown on this background thread, not to a public
        /// caller.
        /// </summary>
        private void MonitorReaderStatus()
        {
            lock (readerMonitorLock)
            {
                // This first pause runs while InitializeAndListReaders, which started the thread,
                // goes on to create the lists.
                Thread.Sleep(200);

                uint Result = SafeNativeMethods.SCardEstablishContext(SCARD_SCOPE_USER, IntPtr.Zero, IntPtr.Zero, ref ReaderChangeContext);
                if (Result != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(Result);

                SCARD_READERSTATE[] ReaderStates = new SCARD_READERSTATE[1];
                // \\?PNP?\NOTIFICATION is the Windows pseudo-reader name whose state reports
                // reader arrival and removal.
                ReaderStates[0].szReader = "\\\\?PNP?\\NOTIFICATION";
                ReaderStates[0].dwCurrentState = SCARD_STATE_UNAWARE;
                ReaderStates[0].dwEventState = SCARD_STATE_UNAWARE;
                ReaderStates[0].cbAtr = 0;
                ReaderStates[0].pvUserData = new IntPtr(0);

                // A 100 ms first call only learns the starting state, so a timeout is accepted
                // here.
                Result = SafeNativeMethods.SCardGetStatusChange(ReaderChangeContext,
                    100,
                    ReaderStates,
                    1);

                if (Result != SCARD_S_SUCCESS && Result != SCARD_E_TIMEOUT)
                    SmartCardErrorHandler(Result);

                // Recording that baseline makes the loop below block until the reader set actually
                // changes.
                ReaderStates[0].dwCurrentState = ReaderStates[0].dwEventState;
                while (true)
                {
                    uint TimeOut = 60000;
                    Result = SafeNativeMethods.SCardGetStatusChange(ReaderChangeContext,
                        TimeOut,
                        ReaderStates,
                        1);

                    if (Result == SCARD_E_TIMEOUT)
                        continue;

                    if (Result != SCARD_S_SUCCESS)
                        return;

                    if ((SCARD_STATE_CHANGED & ReaderStates[0].dwEventState) == SCARD_STATE_CHANGED)
                    {
                        // Cancelling the card monitor first makes it exit. ListReaders then starts
                        // a new monitor for the new reader set.
                        SafeNativeMethods.SCardCancel(CardChangeContext);
                        ReaderStates[0].dwCurrentState = ReaderStates[0].dwEventState;
                        lock (readersLock)
                        {
                            Readers.Clear();
                            for (int i = 0; i < Readers.Count; i++)
                            {
                                ListOfCachedCardInfo[i] = null;
                                ListOfCachedCertificates[i] = null;
                            }
                        }
                        try
                        {
                            // With Readers now empty, GetReaders(false) takes the ListReaders
                            // path, which refills all the parallel lists and restarts the card
                            // monitor. A stopped service ends this thread.
                            GetReaders(false);
                        }
                        catch (SmartCardServiceUnavailableException)
                        {
                            return;
                        }

                        if (ReadersEvent != null)
                            ReadersEvent();
                    }
                }
            }
        }

        /* Establishes the main resource manager context */
        private uint EstablishContext()
        {
            // Opens a user-scope context and stores it in the context field, which ListReaders and
            // Connect use.
            return SafeNativeMethods.SCardEstablishContext(SCARD_SCOPE_USER, IntPtr.Zero, IntPtr.Zero, ref context);
        }

        //This method gets the ATR of the card by connecting to it and initiating communication with it via APDU
        public string GetATR(int ReaderIndex)
        {
            // An index outside the current list throws InvalidParameterException before any card
            // access.
            if (ReaderIndex < 0 || ReaderIndex >= Readers.Count)
                throw new InvalidParameterException();

            uint ERROR_RETURN;

            // Connect calls GetATR only after storing the handle, so this branch runs only for a
            // direct caller on a reader with no connection yet.
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            byte[] ATR_v = new byte[MAX_ATR_SIZE];
            uint ATR_v_Size = MAX_ATR_SIZE;
            BeginTransaction(ReaderIndex);
            // ATR_v_Size goes in as the buffer capacity and comes back as the ATR length, which
            // ConvertToString uses to trim the hex.
            uint ret = SafeNativeMethods.SCardGetAttrib(CardHandles[ReaderIndex], SCARD_ATTR_ATR_STRING, ATR_v, ref ATR_v_Size);
            // A reset warning means the handle must be reconnected before the attribute can be
            // read, so the read is tried once more after SCardReconnect.
            if (ret == SCARD_W_RESET_CARD)
            {
                uint pdwActiveProtocol = SCARD_PROTOCOL_UNDEFINED;
                ret = SafeNativeMethods.SCardReconnect(CardHandles[ReaderIndex], SCARD_SHARE_SHARED, SCARD_PROTOCOL_ANY, SCARD_LEAVE_CARD, ref pdwActiveProtocol);
                if (ret != SCARD_S_SUCCESS)
                    throw new InvalidParameterException();
                ret = SafeNativeMethods.SCardGetAttrib(CardHandles[ReaderIndex], SCARD_ATTR_ATR_STRING, ATR_v, ref ATR_v_Size);
            }
            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
            if (ret != SCARD_S_SUCCESS)
                SmartCardErrorHandler(ret);

            // An all-zero buffer means no ATR bytes were written. The handler is then called with
            // ret equal to success, and code 0 falls to its default branch, throwing
            // UnknownSmartCardException.
            if (IsAllZeros(ATR_v))
                SmartCardErrorHandler(ret);

            string ATR = ConvertToString(ATR_v, ATR_v_Size);  //returning ATR as a string
            // Records this reader's card type as a side effect. Every later choice of commands
            // depends on that type.
            MatchMavATR(ReaderIndex, ATR);
            return ATR;
        }

        /// <summary>
        /// Returns true for an empty array as well as for one holding only zero bytes.
        /// </summary>
        private bool IsAllZeros(byte[] array)
        {
            int ArrayLength = array.Length;
            bool a = true;
            for (int i = 0; i < ArrayLength; i++)
            {
                if (array[i] != 0)
                {
                    a = false;
                    break;
                }
            }
            return a;
        }

        /// <summary>
        /// Patterns are tried in the order MAV1, MAV3, MAV4, and the first hit wins. Anything else,
        /// including the "0" passed on card removal, gives MAVCARDUNKNOWN.
        /// </summary>
        private void MatchMavATR(int ReaderIndex, String ATR)
        {
            if (Regex.Match(ATR, MAV1ATRREGEX).Success)
            {
                MavCardType[ReaderIndex] = MAV1CARD;
            }
            else if (Regex.Match(ATR, MAV3ATRREGEX).Success)
            {
                MavCardType[ReaderIndex] = MAV3CARD;
            }
            else if (Regex.Match(ATR, MAV4ATRREGEX).Success)
            {
                MavCardType[ReaderIndex] = MAV4CARD;
            }
            else
            {
                MavCardType[ReaderIndex] = MAVCARDUNKNOWN;
            }
        }

        // This method detects the number of readers attached to the system
        private uint ListReaders()
        {
            // The whole rebuild runs under readersLock, so callers copying the list, and the card
            // monitor's removal handling, wait until it finishes.
            lock (readersLock)
            { //lock all methods while updating readers in readers list
                byte[] pbReaders_v = null;
                uint ERROR_RETURN;

                //CARD CHANGE MONITOR HAS TO BE SUSPENDED FOR POSSIBLE LIST UPDATE (IF A THREAD
                //PUBLIC FUNCTION ACTION COMES AFTER A NEW LIST UPDATE ATTEMPT DETECTION)
                if (CardStatusThread != null && CardStatusThread.IsAlive && CardChangeContext != IntPtr.Zero)
                {
                    SafeNativeMethods.SCardCancel(CardChangeContext); //Cancels blocking wait thread for card status
                }
                uint pcchReaders = 0;
                // The first call, with a null buffer, only asks for the needed size in
                // pcchReaders. The second call fills a buffer of that size.
                ERROR_RETURN = SafeNativeMethods.SCardListReadersA(context, null, pbReaders_v, ref pcchReaders);
                if (ERROR_RETURN != SCARD_S_SUCCESS
                    && ERROR_RETURN != SCARD_E_NO_READERS_AVAILABLE)
                    SmartCardErrorHandler(ERROR_RETURN);
                pbReaders_v = new byte[(Int32)pcchReaders];

                ERROR_RETURN = SafeNativeMethods.SCardListReadersA(context, null, pbReaders_v, ref pcchReaders);
                // All parallel lists are cleared before the result is checked, so after "no
                // readers" every list is empty and any index is out of range.
                Readers.Clear();
                CardHandles.Clear();
                ListOfCachedCardInfo.Clear();
                ListOfCachedCertificates.Clear();
                ActiveProtocol.Clear();
                MavCardType.Clear();
                if (ERROR_RETURN == SCARD_E_NO_READERS_AVAILABLE)
                    return ERROR_RETURN;
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
                // The reply is an ANSI multi-string: names separated by single NUL bytes and ended
                // by an extra NUL. For "A\0B\0\0" (five bytes) the loop adds "A" at index 1 and
                // "B" at index 3, and ignores the last NUL at index 4.
                char[] carray = new char[pbReaders_v.Length];
                string reader = "";
                for (int i = 0; i < pbReaders_v.Length; i++)
                {
                    carray[i] = (char)pbReaders_v[i];
                    if (carray[i] != 0 && i < pbReaders_v.Length - 1)
                    {
                        reader += carray[i].ToString();
                    }
                    if (carray[i] == 0 && i < pbReaders_v.Length - 1)
                    {
                        // Each new reader gets a zero handle, empty caches, an undefined protocol
                        // and an unknown card type, keeping all lists aligned.
                        Readers.Add(reader);
                        CardHandles.Add(new IntPtr(0));
                        ListOfCachedCardInfo.Add(null);
                        ListOfCachedCertificates.Add(null);
                        ActiveProtocol.Add(SCARD_PROTOCOL_UNDEFINED);
                        MavCardType.Add(MAVCARDUNKNOWN);
                        reader = "";
                    }
                }
                // The running card monitor holds the old names, so it is cancelled and, once it
                // has exited, replaced by a thread that copies the new list. That new thread waits
                // on readersLock until this method returns.
                if (CardStatusThread != null && CardStatusThread.IsAlive)
                {
                    SafeNativeMethods.SCardCancel(CardChangeContext);//Cancels blocking wait thread for card status
                    Thread.Sleep(100);
                }
                if (CardStatusThread == null || (!CardStatusThread.IsAlive))
                {
                    ThreadStart cardMonitorDelegate = new ThreadStart(MonitorCardStatus);
                    CardStatusThread = new Thread(cardMonitorDelegate);
                    CardStatusThread.IsBackground = true;
                    CardStatusThread.Start();
                }
                return ERROR_RETURN;
            }
        }

        /* Opens a connection to the open smart card reader, and get handle to card reader */
        private uint Connect(int ReaderIndex)
        {
            // A bad index returns a non-zero code that falls into SmartCardErrorHandler's default
            // branch in callers that check it.
            if (ReaderIndex < 0 || ReaderIndex >= Readers.Count)
                return 0x80000000;
            IntPtr pphCard = IntPtr.Zero;
            uint ERROR_RETURN = 0;
            uint CardProtocol = 0;
            try
            {
                // Connects in shared mode with either protocol. The protocol the card settles on
                // comes back in CardProtocol for Transmit to use.
                ERROR_RETURN = SafeNativeMethods.SCardConnect(context, Readers[ReaderIndex], SCARD_SHARE_SHARED, SCARD_PROTOCOL_ANY, ref pphCard, ref CardProtocol);
            }
            catch (Exception ex)
            {
            }
            // On a reset warning the reader's existing handle is reconnected and kept, instead of
            // using a new one.
            if (SCARD_W_RESET_CARD == ERROR_RETURN)
            {
                pphCard = CardHandles[ReaderIndex];
                ERROR_RETURN = SafeNativeMethods.SCardReconnect(CardHandles[ReaderIndex], SCARD_SHARE_SHARED, SCARD_PROTOCOL_ANY, SCARD_LEAVE_CARD, ref CardProtocol);
            }
            if (ERROR_RETURN != SCARD_S_SUCCESS)
                return ERROR_RETURN;
            // The handle must be stored before GetATR runs; otherwise GetATR would see a zero
            // handle and call Connect again.
            CardHandles[ReaderIndex] = pphCard;  //Leave the card ready (i.e not connected to a page in card, no authentication yet)
            ActiveProtocol[ReaderIndex] = CardProtocol;
            // A GetATR failure throws out of Connect after the handle and protocol have already
            // been saved.
            GetATR(ReaderIndex);  //Get ATR and match to a card type
            return ERROR_RETURN;
        }

        /* Begins communication with smart card */
        private long BeginTransaction(int ReaderIndex)
        {
            // A bad index returns STG_E_INVALIDPARAMETER, and a missing connection is opened
            // first. The callers in this class ignore the returned value.
            if (ReaderIndex < 0 || ReaderIndex >= Readers.Count)
                return STG_E_INVALIDPARAMETER;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                uint MyReturn = Connect(ReaderIndex);
                if (MyReturn != SCARD_S_SUCCESS)
                    return MyReturn;
            }
            // The transaction gives this handle exclusive use of the card until EndTransaction, so
            // a select followed by a read is not interleaved with another application's commands.
            return SafeNativeMethods.SCardBeginTransaction(CardHandles[ReaderIndex]);
        }

        /* Ends an ongoing Connection */
        private long EndTransaction(int ReaderIndex, uint dwDisposition)
        {
            // Because of this connect-on-demand step, ending a transaction on a reader whose
            // handle was reset in the meantime opens a new connection first.
            if (ReaderIndex < 0 || ReaderIndex >= Readers.Count)
                return STG_E_INVALIDPARAMETER;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                uint MyReturn = Connect(ReaderIndex);
                if (MyReturn != SCARD_S_SUCCESS)
                    return MyReturn;
            }
            uint ERROR_RETURN = SafeNativeMethods.SCardEndTransaction(CardHandles[ReaderIndex], dwDisposition);
            uint pdwActiveProtocol = 0;
            // On a reset warning the handle is reconnected and the renegotiated protocol is
            // stored, so the next Transmit uses it.
            if (SCARD_W_RESET_CARD == ERROR_RETURN)
            {
                ERROR_RETURN = SafeNativeMethods.SCardReconnect(CardHandles[ReaderIndex], SCARD_SHARE_SHARED, SCARD_PROTOCOL_ANY, SCARD_LEAVE_CARD, ref pdwActiveProtocol);
                ActiveProtocol[ReaderIndex] = pdwActiveProtocol;
            }
            return ERROR_RETURN;
        }

        /* Sends actual unencrypted data, for example APDUs to card*/
        private String TransmitAPDU(int ReaderIndex, string APDU)
        {
            // Any invalid input, including a reader with no connection, throws
            // InvalidParameterException through SmartCardErrorHandler.
            if (ReaderIndex < 0
                || ReaderIndex >= Readers.Count
                || CardHandles[ReaderIndex] == (IntPtr)0
                || APDU.Length == 0
                || APDU.Length > MAX_APDU_LENGTH)
            {
                SmartCardErrorHandler(STG_E_INVALIDPARAMETER);
            }
            uint MyReturn = 0;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                MyReturn = Connect(ReaderIndex);
                if (MyReturn != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(MyReturn);
            }

            // Sends one command in its own transaction and returns the whole reply as hex, with
            // the status word as the last four characters.
            byte[] buffer = new byte[MAX_ATR_SIZE];
            uint bufferLength = MAX_ATR_SIZE;
            BeginTransaction(ReaderIndex);
            uint ERROR_RETURN = Transmit(ReaderIndex, APDU, buffer, ref bufferLength);
            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
            if (ERROR_RETURN != SCARD_S_SUCCESS)
                SmartCardErrorHandler(ERROR_RETURN);
            return ConvertToString(buffer, bufferLength);
        }

        /* Sends actual unencrypted data, for example APDUs to card*/
        private uint Transmit(int ReaderIndex, string apdu, byte[] RcvBuffer, ref uint recvBufferLength)
        {
            // A bad index, or a hex command that is empty or longer than 512 characters, returns
            // STG_E_INVALIDPARAMETER instead of throwing. Each caller decides whether to raise it.
            if (ReaderIndex < 0
                || ReaderIndex >= Readers.Count
                || apdu.Length == 0
                || apdu.Length > MAX_APDU_LENGTH)
            {
                return STG_E_INVALIDPARAMETER;
            }
            uint MyReturn = 0;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                MyReturn = Connect(ReaderIndex);
                if (MyReturn != SCARD_S_SUCCESS)
                    return MyReturn;
            }
            // The command is sent as raw bytes parsed from the hex text, so "00A4" becomes {0x00,
            // 0xA4}.
            byte[] SCARD_SEND_PCI_INFO = ConvertToByteArray(apdu);
            SCARD_IO_REQUEST pioSendPci = new SCARD_IO_REQUEST();
            // The protocol field is set only for T0 or T1; for any other value the request keeps
            // its default protocol.
            if (ActiveProtocol[ReaderIndex] == SCARD_PROTOCOL_T0 || ActiveProtocol[ReaderIndex] == SCARD_PROTOCOL_T1)
                pioSendPci.protocol = ActiveProtocol[ReaderIndex];
            pioSendPci.pciLength = 8;
            // recvBufferLength is in/out: it goes in as the buffer capacity and comes back as the
            // number of bytes received, status word included. Callers reset it to MAX_ATR_SIZE
            // before a command so that a short earlier reply does not shrink the next capacity.
            uint ERROR_RETURN = SafeNativeMethods.SCardTransmit(CardHandles[ReaderIndex],
                ref pioSendPci,
                SCARD_SEND_PCI_INFO,
                (uint)SCARD_SEND_PCI_INFO.Length,
                IntPtr.Zero,
                RcvBuffer,
                ref recvBufferLength);
            // A reset warning triggers one reconnect and one resend with the renegotiated
            // protocol. The result of that second attempt is returned as is.
            if (SCARD_W_RESET_CARD == ERROR_RETURN)
            {
                uint pdwActiveProtocol = 0;
                ERROR_RETURN = SafeNativeMethods.SCardReconnect(CardHandles[ReaderIndex], SCARD_SHARE_SHARED, SCARD_PROTOCOL_ANY, SCARD_LEAVE_CARD, ref pdwActiveProtocol);
                ActiveProtocol[ReaderIndex] = pdwActiveProtocol;
                if (ActiveProtocol[ReaderIndex] == SCARD_PROTOCOL_T0 || ActiveProtocol[ReaderIndex] == SCARD_PROTOCOL_T1)
                    pioSendPci.protocol = ActiveProtocol[ReaderIndex];
                if (ERROR_RETURN == SCARD_S_SUCCESS)
                {
                    ERROR_RETURN = SafeNativeMethods.SCardTransmit(CardHandles[ReaderIndex],
                        ref pioSendPci,
                        SCARD_SEND_PCI_INFO,
                        (uint)SCARD_SEND_PCI_INFO.Length,
                        new IntPtr(0),
                        RcvBuffer,
                        ref recvBufferLength);
                }
            }
            return ERROR_RETURN;
        }

        private static uint ReleaseContext(IntPtr contextToRelease)
        {
            // Releases a context created by SCardEstablishContext and returns the native result
            // unchanged.
            return SafeNativeMethods.SCardReleaseContext(contextToRelease);
        }

        /* Ends the connection to card and frees the handle associated with it*/
        private uint Disconnect(int ReaderIndex, uint disposition)
        {
            // Bounds are checked against CardHandles, so an index beyond the current lists returns
            // STG_E_INVALIDPARAMETER instead of throwing.
            if (CardHandles.Count <= ReaderIndex || ReaderIndex < 0)
                return STG_E_INVALIDPARAMETER;
            uint ERROR_RETURN = 0;

            try
            {
                ERROR_RETURN = SafeNativeMethods.SCardDisconnect(CardHandles[ReaderIndex], disposition);
            }
            catch (Exception e)
            {
            }

            // The handle, card type and both caches are cleared whatever the native call returned,
            // so the next access reconnects and reads the card again.
            CardHandles[ReaderIndex] = IntPtr.Zero;
            MavCardType[ReaderIndex] = MAVCARDUNKNOWN;
            ListOfCachedCardInfo[ReaderIndex] = null;
            ListOfCachedCertificates[ReaderIndex] = null;
            return ERROR_RETURN;
        }

        /// <summary>
        /// Sets up, or sets up again after a service stop, a new main context; releases the monitor
        /// contexts; starts a new reader-monitor thread; creates fresh empty lists; then calls
        /// ListReaders. A failure to get the main context throws. Any error from ListReaders is
        /// swallowed and reported as 0.
        /// </summary>
        private uint InitializeAndListReaders()
        {
            uint ERROR_RETURN = EstablishContext();
            if (ERROR_RETURN != SCARD_S_SUCCESS)
                SmartCardErrorHandler(ERROR_RETURN);
            try
            {
                // Releases the monitor contexts of an earlier setup. Each monitor thread
                // establishes its own new context when it starts.
                SafeNativeMethods.SCardReleaseContext(CardChangeContext);
            }
            catch (Exception ex)
            { }
            try
            {
                SafeNativeMethods.SCardReleaseContext(ReaderChangeContext);
            }
            catch (Exception ex)
            { }

            // The reader monitor starts before the lists below are assigned. It sleeps for 200 ms
            // first and touches Readers only after a reader change.
            ThreadStart readerMonitorDelegate = new ThreadStart(MonitorReaderStatus);
            ReaderStatusThread = new Thread(readerMonitorDelegate);
            ReaderStatusThread.IsBackground = true;
            ReaderStatusThread.Start();

            // New list objects replace any previous ones, so slots from an earlier setup are
            // dropped.
            CardHandles = new List<IntPtr>();
            lock (readersLock)
            {
                Readers = new List<string>();
            }
            ListOfCachedCardInfo = new List<Dictionary<string, CardElement>>();
            ListOfCachedCertificates = new List<X509Certificate2[]>();
            ActiveProtocol = new List<uint>();
            MavCardType = new List<uint>();
            // ListReaders fills the new lists and starts the card monitor.
            try
            {
                return ListReaders();
            }
            catch
            {
                return 0;
            }
        }

        /// <summary>
        /// Reads the serial number from a GET DATA reply rather than from the card files: a select
        /// command with no data, then a 00CA command, both in one transaction. It returns the first
        /// SerialLength hex characters of the reply, where SerialLength is the element's Length
        /// attribute from the layout.
        /// </summary>
        private String GetSerialNumberFromCPLC0101Tag(int ReaderIndex, int SerialLength)
        {
            uint ERROR_RETURN;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            byte[] buffer = new byte[MAX_ATR_SIZE];
            uint bufferLength = MAX_ATR_SIZE;
            ERROR_RETURN = 0;
            BeginTransaction(ReaderIndex);
            ERROR_RETURN = Transmit(ReaderIndex, "00A40400", buffer, ref bufferLength);
            if (ERROR_RETURN != SCARD_S_SUCCESS)
            {
                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                SmartCardErrorHandler(ERROR_RETURN);
            }

            // Restores the full capacity, since the select reply may have lowered it.
            bufferLength = MAX_ATR_SIZE;
            ERROR_RETURN = Transmit(ReaderIndex, "00CA01010D", buffer, ref bufferLength);
            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
            if (ERROR_RETURN != SCARD_S_SUCCESS)
                SmartCardErrorHandler(ERROR_RETURN);

            // Substring throws ArgumentOutOfRangeException when the reply's hex is shorter than
            // SerialLength.
            return ConvertToString(buffer, bufferLength).Substring(0, SerialLength);
        }

        /// <summary>
        /// Reads one named field straight from the card, without using or filling the cache. It
        /// reads file 1 to pick the layout XML, maps element names to positions for files 1 to 3,
        /// then sends a select sequence and a single READ BINARY for the field's range in the
        /// detected card type's command set. The two *_NAME_FULL_ names read from the start of part
        /// 1 to the end of part 4 in one command. CARD_SERIAL_NO_ uses GET DATA instead.
        /// </summary>
        public string GetSpecificData(int ReaderIndex, string element)
        {
            uint ERROR_RETURN;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            // Files 1 to 3 hold the text fields. File 4 holds the photo and is read by
            // GetPhotoOrLength.
            int firstFile = 1;
            int lastFile = 3;
            BeginTransaction(ReaderIndex);
            // Passing firstFile as both bounds reads only file 1, which holds the application
            // version.
            Dictionary<int, StringBuilder> FilesInHex = ReadMPCOSData(ReaderIndex, firstFile, firstFile);
            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
            byte[] byteFiles = ConvertToByteArray(FilesInHex[firstFile].ToString());
            // The version is the first nine bytes of file 1 as UTF-8 with NULs trimmed. A missing
            // file, a non-digit character or an empty result falls back to DEFAULTAPPVERSION.
            string AppVersion = byteFiles == null ? DEFAULTAPPVERSION : Encoding.UTF8.GetString(byteFiles, 0, 9).Trim('\0');
            if (string.IsNullOrEmpty(AppVersion) || !new Regex(APPVERSIONREGEX).IsMatch(AppVersion))
                AppVersion = DEFAULTAPPVERSION;

            Dictionary<string, CardElement> DeviceDictionary = new Dictionary<string, CardElement>(4);
            XDocument xmlDocument = null;

            // Layout lookup order: the embedded resource named after the version, then a file of
            // that name in the current directory, then the embedded default layout. A version with
            // no layout of its own is therefore parsed with the default layout.
            Stream fXMLStream = MyAssembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema" + AppVersion + ".xsd");
            if (fXMLStream != null)
            {
                using (StreamReader fXmlStreamReader = new StreamReader(fXMLStream))
                {
                    if (fXmlStreamReader != null)
                        xmlDocument = XDocument.Load(fXmlStreamReader);
                }
            }
            else if (File.Exists(Directory.GetCurrentDirectory() + "\\MIVAVELCardSchema" + AppVersion + ".xsd"))
            {
                xmlDocument = XDocument.Load(Directory.GetCurrentDirectory() + "\\MIVAVELCardSchema" + AppVersion + ".xsd");
            }
            else
            {
                using (StreamReader fXmlStreamReader = new StreamReader(MyAssembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema111005711.xsd")))
                {
                    xmlDocument = XDocument.Load(fXmlStreamReader);
                }
            }

            // Each child of the schema root describes one card file, and its name attribute is the
            // file number. int.Parse throws on a non-numeric name.
            var xDeviceXML = from device in xmlDocument.Element("schema").Elements()
                             where int.Parse(device.Attribute("name").Value) <= lastFile && int.Parse(device.Attribute("name").Value) >= firstFile
                             select device;

            foreach (var device in xDeviceXML)
            {
                string deviceName = device.Attribute("name").Value;
                for (int i = 0; i < device.Elements().Count(); i++)
                {
                    string dataName = device.Elements().ElementAt(i).Attribute("name").Value;
                    string dataLength = device.Elements().ElementAt(i).Attribute("byteSize").Value;
                    string dataIndex = device.Elements().ElementAt(i).Attribute("index").Value;
                    CardElement element1 = new CardElement();
                    element1.Index = dataIndex;
                    element1.ByteSize = dataLength;
                    element1.File = deviceName;
                    element1.Length = device.Elements().ElementAt(i).Attribute("length").Value;
                    element1.Name = dataName;
                    // A name that appears again later overwrites the earlier entry.
                    DeviceDictionary[dataName] = element1;
                }
            }

            // The serial number is not read from the files. Its Length attribute says how many hex
            // characters to keep from the GET DATA reply.
            if (element.Equals(CARD_SERIAL_NO_))
            {
                return GetSerialNumberFromCPLC0101Tag(ReaderIndex, int.Parse(DeviceDictionary[CARD_SERIAL_NO_].Length));
            }

            uint cardType = MavCardType[ReaderIndex];
            switch (cardType)
            {
                case MAV1CARD:
                    // The transaction starts here. Every path below ends it, either just before an
                    // error is raised or after the final read.
                    BeginTransaction(ReaderIndex);
                    if (element == ARABIC_NAME_FULL_)
                    {
                        byte[] mavnameBuffer = new byte[MAX_ATR_SIZE];
                        uint mavnameBufferLength = MAX_ATR_SIZE;
                        uint mavnameReturn;

                        // MAV1 navigation: select the application, then the path 3F00, then 0200,
                        // then the data file. Each step is checked before the next.
                        mavnameReturn = Transmit(ReaderIndex, MAV1SELECTAID, mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }

                        mavnameReturn = Transmit(ReaderIndex, "00A4000c023F00", mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }

                        mavnameReturn = Transmit(ReaderIndex, "00A40100020200", mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }

                        mavnameBufferLength = MAX_ATR_SIZE;
                        element = ARABIC_NAME_1_;
                        // The file number is appended as one digit to form the file id, so File
                        // "1" gives "00A40200020201", selecting 0201.
                        mavnameReturn = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }
                        mavnameBufferLength = MAX_ATR_SIZE;
                        // MAV1 offsets are in 4-byte units: part 1 at byte 100 becomes word 25,
                        // "0019". The length runs from part 1 to the end of part 4; part 4 at 190
                        // with 30 bytes gives 190 + 30 − 100 = 120, "78".
                        int mavnameOffset1 = int.Parse(DeviceDictionary[ARABIC_NAME_1_].Index);
                        int adv = mavnameOffset1 / 4;
                        string mavnameOffset1In4Bytes = adv.ToString("X4");
                        adv = int.Parse(DeviceDictionary[ARABIC_NAME_4_].Index) + int.Parse(DeviceDictionary[ARABIC_NAME_4_].ByteSize) - mavnameOffset1;
                        string mavnameflength = adv.ToString("X2");
                        mavnameReturn = Transmit(ReaderIndex, "00B0" + mavnameOffset1In4Bytes + mavnameflength, mavnameBuffer, ref mavnameBufferLength);
                        EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(mavnameReturn);
                        }
                        // The last two bytes are the status word and are dropped. Each run of NULs
                        // between the name parts becomes one space, so "A\0\0B" gives "A B".
                        return Regex.Replace(Encoding.UTF8.GetString(mavnameBuffer, 0, (int)mavnameBufferLength - 2), @"\0+", " ");
                    }
                    else if (element == LATIN_NAME_FULL_)
                    {
                        // Same sequence as the Arabic branch, using the Latin part-1 and part-4
                        // entries for the offset and length.
                        byte[] mavnameBuffer = new byte[MAX_ATR_SIZE];
                        uint mavnameBufferLength = MAX_ATR_SIZE;
                        uint mavnameReturn;

                        mavnameReturn = Transmit(ReaderIndex, MAV1SELECTAID, mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }

                        mavnameReturn = Transmit(ReaderIndex, "00A4000c023F00", mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }

                        mavnameReturn = Transmit(ReaderIndex, "00A40100020200", mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }

                        mavnameBufferLength = MAX_ATR_SIZE;
                        element = LATIN_NAME_1_;
                        mavnameReturn = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavnameBuffer, ref mavnameBufferLength);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(mavnameReturn);
                        }
                        mavnameBufferLength = MAX_ATR_SIZE;
                        int mavnameOffset1 = int.Parse(DeviceDictionary[LATIN_NAME_1_].Index);
                        int adv = mavnameOffset1 / 4;
                        string mavnameOffset1In4Bytes = adv.ToString("X4");
                        adv = int.Parse(DeviceDictionary[LATIN_NAME_4_].Index) + int.Parse(DeviceDictionary[LATIN_NAME_4_].ByteSize) - mavnameOffset1;
                        string mavnameflength = adv.ToString("X2");
                        mavnameReturn = Transmit(ReaderIndex, "00B0" + mavnameOffset1In4Bytes + mavnameflength, mavnameBuffer, ref mavnameBufferLength);
                        EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                        if (mavnameReturn != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(mavnameReturn);
                        }
                        return Regex.Replace(Encoding.UTF8.GetString(mavnameBuffer, 0, (int)mavnameBufferLength - 2), @"\0+", " ");
                    }
                    else
                    {
                        // An unknown name throws before any command is sent, though the
                        // transaction opened above stays open.
                        if (!DeviceDictionary.ContainsKey(element))
                            throw new InvalidParameterException("Invalid Parameter, make sure the requested element name is valid.");
                        byte[] mavBuffer = new byte[MAX_ATR_SIZE];
                        uint mavBufferLength = MAX_ATR_SIZE;

                        ERROR_RETURN = Transmit(ReaderIndex, MAV1SELECTAID, mavBuffer, ref mavBufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        ERROR_RETURN = Transmit(ReaderIndex, "00A4000c023F00", mavBuffer, ref mavBufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        ERROR_RETURN = Transmit(ReaderIndex, "00A40100020200", mavBuffer, ref mavBufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        mavBufferLength = MAX_ATR_SIZE;
                        ERROR_RETURN = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavBuffer, ref mavBufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        mavBufferLength = MAX_ATR_SIZE;
                        // Byte index 10 gives word offset 2 (byte 8) and a remainder of 2, so
                        // ByteSize + 2 bytes are read and the first 2 characters are cut after
                        // decoding.
                        int index = int.Parse(DeviceDictionary[element].Index) / 4;
                        int totaRemainingBytes = int.Parse(DeviceDictionary[element].Index) % 4;
                        string selDeviceByteASCIIStr = "00B0" + index.ToString("X4") + (int.Parse(DeviceDictionary[element].ByteSize) + totaRemainingBytes).ToString("X2");
                        ERROR_RETURN = Transmit(ReaderIndex, selDeviceByteASCIIStr, mavBuffer, ref mavBufferLength);
                        EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        // With a remainder, NULs are trimmed only from the end, then the leading
                        // remainder characters are cut. A result no longer than the remainder is
                        // returned uncut.
                        if (totaRemainingBytes != 0)
                        {
                            string str = Encoding.UTF8.GetString(mavBuffer, 0, (int)mavBufferLength - 2).TrimEnd('\0');
                            if (!string.IsNullOrEmpty(str) && str.Length > totaRemainingBytes)
                                str = str.Substring(totaRemainingBytes);
                            return str;
                        }
                        else
                            return Encoding.UTF8.GetString(mavBuffer, 0, (int)mavBufferLength - 2).Trim('\0');
                    }
                case MAV3CARD:
                    {
                        // MAV3 selects the application and then 0200 with a path select. Offsets
                        // here are plain byte offsets, so nothing is divided by 4.
                        BeginTransaction(ReaderIndex);
                        if (element == ARABIC_NAME_FULL_)
                        {
                            byte[] mavnameBuffer = new byte[MAX_ATR_SIZE];
                            uint mavnameBufferLength = MAX_ATR_SIZE;
                            uint mavnameReturn;

                            mavnameReturn = Transmit(ReaderIndex, MAV3SELECTAID, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameReturn = Transmit(ReaderIndex, "00A40800020200", mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameBufferLength = MAX_ATR_SIZE;
                            element = ARABIC_NAME_1_;
                            mavnameReturn = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            mavnameBufferLength = MAX_ATR_SIZE;
                            // Part 1 at byte 100 gives offset "0064". The length is worked out as
                            // in the MAV1 branch.
                            int mavnameOffset1 = int.Parse(DeviceDictionary[ARABIC_NAME_1_].Index);
                            string mavnameOffset1In4Bytes = mavnameOffset1.ToString("X4");
                            int adv = int.Parse(DeviceDictionary[ARABIC_NAME_4_].Index) + int.Parse(DeviceDictionary[ARABIC_NAME_4_].ByteSize) - mavnameOffset1;
                            string mavnameflength = adv.ToString("X2");
                            mavnameReturn = Transmit(ReaderIndex, "00B0" + mavnameOffset1In4Bytes + mavnameflength, mavnameBuffer, ref mavnameBufferLength);
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            return Regex.Replace(Encoding.UTF8.GetString(mavnameBuffer, 0, (int)mavnameBufferLength - 2), @"\0+", " ");
                        }
                        else if (element == LATIN_NAME_FULL_)
                        {


                            byte[] mavnameBuffer = new byte[MAX_ATR_SIZE];
                            uint mavnameBufferLength = MAX_ATR_SIZE;
                            uint mavnameReturn;

                            mavnameReturn = Transmit(ReaderIndex, MAV3SELECTAID, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameReturn = Transmit(ReaderIndex, "00A40800020200", mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameBufferLength = MAX_ATR_SIZE;
                            element = LATIN_NAME_1_;
                            mavnameReturn = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            mavnameBufferLength = MAX_ATR_SIZE;
                            int mavnameOffset1 = int.Parse(DeviceDictionary[LATIN_NAME_1_].Index);
                            string mavnameOffset1In4Bytes = mavnameOffset1.ToString("X4");
                            int adv = int.Parse(DeviceDictionary[LATIN_NAME_4_].Index) + int.Parse(DeviceDictionary[LATIN_NAME_4_].ByteSize) - mavnameOffset1;
                            string mavnameflength = adv.ToString("X2");
                            mavnameReturn = Transmit(ReaderIndex, "00B0" + mavnameOffset1In4Bytes + mavnameflength, mavnameBuffer, ref mavnameBufferLength);
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            return Regex.Replace(Encoding.UTF8.GetString(mavnameBuffer, 0, (int)mavnameBufferLength - 2), @"\0+", " ");
                        }
                        else
                        {
                            if (!DeviceDictionary.ContainsKey(element))
                                throw new InvalidParameterException("Invalid Parameter, make sure the requested element name is valid.");
                            byte[] mavBuffer = new byte[MAX_ATR_SIZE];
                            uint mavBufferLength = MAX_ATR_SIZE;

                            ERROR_RETURN = Transmit(ReaderIndex, MAV3SELECTAID, mavBuffer, ref mavBufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(ERROR_RETURN);
                            }
                            ERROR_RETURN = Transmit(ReaderIndex, "00A40800020200", mavBuffer, ref mavBufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(ERROR_RETURN);
                            }
                            mavBufferLength = MAX_ATR_SIZE;
                            ERROR_RETURN = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavBuffer, ref mavBufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(ERROR_RETURN);
                            }
                            mavBufferLength = MAX_ATR_SIZE;
                            // The field's byte index and ByteSize go straight into the command, so
                            // index 40 and size 20 give "00B0002814".
                            int mavLength = int.Parse(DeviceDictionary[element].ByteSize);
                            int mavOffset = int.Parse(DeviceDictionary[element].Index);
                            string mavCommand = "00B0" + mavOffset.ToString("X4") + mavLength.ToString("X2");

                            ERROR_RETURN = Transmit(ReaderIndex, mavCommand, mavBuffer, ref mavBufferLength);
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                SmartCardErrorHandler(ERROR_RETURN);
                            }

                            return Encoding.UTF8.GetString(mavBuffer, 0, (int)mavBufferLength - 2).Trim('\0');
                        }
                    }
                case MAV4CARD:
                    {
                        // MAV4 repeats the MAV3 sequence using MAV4SELECTAID, which holds the same
                        // command text.
                        BeginTransaction(ReaderIndex);
                        if (element == ARABIC_NAME_FULL_)
                        {


                            byte[] mavnameBuffer = new byte[MAX_ATR_SIZE];
                            uint mavnameBufferLength = MAX_ATR_SIZE;
                            uint mavnameReturn;

                            mavnameReturn = Transmit(ReaderIndex, MAV4SELECTAID, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameReturn = Transmit(ReaderIndex, "00A40800020200", mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameBufferLength = MAX_ATR_SIZE;
                            element = ARABIC_NAME_1_;
                            mavnameReturn = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            mavnameBufferLength = MAX_ATR_SIZE;
                            int mavnameOffset1 = int.Parse(DeviceDictionary[ARABIC_NAME_1_].Index);
                            string mavnameOffset1In4Bytes = mavnameOffset1.ToString("X4");
                            int adv = int.Parse(DeviceDictionary[ARABIC_NAME_4_].Index) + int.Parse(DeviceDictionary[ARABIC_NAME_4_].ByteSize) - mavnameOffset1;
                            string mavnameflength = adv.ToString("X2");
                            mavnameReturn = Transmit(ReaderIndex, "00B0" + mavnameOffset1In4Bytes + mavnameflength, mavnameBuffer, ref mavnameBufferLength);
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            return Regex.Replace(Encoding.UTF8.GetString(mavnameBuffer, 0, (int)mavnameBufferLength - 2), @"\0+", " ");
                        }
                        else if (element == LATIN_NAME_FULL_)
                        {


                            byte[] mavnameBuffer = new byte[MAX_ATR_SIZE];
                            uint mavnameBufferLength = MAX_ATR_SIZE;
                            uint mavnameReturn;

                            mavnameReturn = Transmit(ReaderIndex, MAV4SELECTAID, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameReturn = Transmit(ReaderIndex, "00A40800020200", mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }

                            mavnameBufferLength = MAX_ATR_SIZE;
                            element = LATIN_NAME_1_;
                            mavnameReturn = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavnameBuffer, ref mavnameBufferLength);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            mavnameBufferLength = MAX_ATR_SIZE;
                            int mavnameOffset1 = int.Parse(DeviceDictionary[LATIN_NAME_1_].Index);
                            string mavnameOffset1In4Bytes = mavnameOffset1.ToString("X4");
                            int adv = int.Parse(DeviceDictionary[LATIN_NAME_4_].Index) + int.Parse(DeviceDictionary[LATIN_NAME_4_].ByteSize) - mavnameOffset1;
                            string mavnameflength = adv.ToString("X2");
                            mavnameReturn = Transmit(ReaderIndex, "00B0" + mavnameOffset1In4Bytes + mavnameflength, mavnameBuffer, ref mavnameBufferLength);
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            if (mavnameReturn != SCARD_S_SUCCESS)
                            {
                                SmartCardErrorHandler(mavnameReturn);
                            }
                            return Regex.Replace(Encoding.UTF8.GetString(mavnameBuffer, 0, (int)mavnameBufferLength - 2), @"\0+", " ");
                        }
                        else
                        {
                            if (!DeviceDictionary.ContainsKey(element))
                                throw new InvalidParameterException("Invalid Parameter, make sure the requested element name is valid.");
                            byte[] mavBuffer = new byte[MAX_ATR_SIZE];
                            uint mavBufferLength = MAX_ATR_SIZE;

                            ERROR_RETURN = Transmit(ReaderIndex, MAV4SELECTAID, mavBuffer, ref mavBufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(ERROR_RETURN);
                            }
                            ERROR_RETURN = Transmit(ReaderIndex, "00A40800020200", mavBuffer, ref mavBufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(ERROR_RETURN);
                            }
                            mavBufferLength = MAX_ATR_SIZE;
                            ERROR_RETURN = Transmit(ReaderIndex, "00A4020002020" + DeviceDictionary[element].File, mavBuffer, ref mavBufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                SmartCardErrorHandler(ERROR_RETURN);
                            }
                            mavBufferLength = MAX_ATR_SIZE;
                            int mavLength = int.Parse(DeviceDictionary[element].ByteSize);
                            int mavOffset = int.Parse(DeviceDictionary[element].Index);
                            string mavCommand = "00B0" + mavOffset.ToString("X4") + mavLength.ToString("X2");

                            ERROR_RETURN = Transmit(ReaderIndex, mavCommand, mavBuffer, ref mavBufferLength);
                            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                SmartCardErrorHandler(ERROR_RETURN);
                            }

                            return Encoding.UTF8.GetString(mavBuffer, 0, (int)mavBufferLength - 2).Trim('\0');
                        }
                    }
                // Reached for MAVCARDUNKNOWN. For that type the ReadMPCOSData call above already
                // throws the same exception.
                default:
                    throw new NoCardAvailableException("No Card or Reader Available. Please verify reader and card are inserted correctly.");
            }
        }

        /// <summary>
        /// Every code ends in an exception, including 0 (success), which falls to the default
        /// branch, so code after a call to this method does not run. Callers that must release a
        /// transaction end it before calling here.
        /// </summary>
        private void SmartCardErrorHandler(uint Return)
        {
            switch (Return)
            {
                // A missing card, a removed card or an unavailable reader maps to
                // NoCardAvailableException.
                case SCARD_E_NO_SMARTCARD:
                case ERROR_INVALID_HANDLE:
                case NO_MEDIA_IN_DRIVE:
                case SCARD_E_NO_READERS_AVAILABLE:
                case SCARD_E_READER_UNAVAILABLE:
                case SCARD_W_UNRESPONSIVE_CARD:
                case SCARD_W_UNPOWERED_CARD:
                case SCARD_W_REMOVED_CARD:
                    throw new NoCardAvailableException("No Card or Reader Available. Please verify reader and card are inserted correctly. Error code: " + Return);
                // GetReaders catches this type to re-initialise and retry once.
                case SCARD_E_NO_SERVICE:
                case SCARD_E_SERVICE_STOPPED:
                    throw new SmartCardServiceUnavailableException("Smart card Service is not running or was shutdown. Start the Smart card service in Windows. Error code: " + Return);
                case SCARD_W_CHV_BLOCKED:
                    throw new SmartCardLockedException("The smart card is locked. Unlock your card by visiting MIVAVEL HQ. Error code: " + Return);
                case SCARD_E_INVALID_CHV:
                case SCARD_W_WRONG_CHV:
                    throw new SmartCardInvalidPINException("The provided PIN is invalid. Error code: " + Return);
                case SCARD_E_READER_UNSUPPORTED:
                case SCARD_E_CARD_UNSUPPORTED:
                case SCARD_W_UNSUPPORTED_CARD:
                    throw new CardCapabilityException("Card or Reader unsupported. Error code: " + Return);
                case SCARD_E_CANCELLED:
                    throw new UnknownSmartCardException("Action canceled by smart card. Error code: " + Return);
                case SCARD_W_RESET_CARD:
                    throw new UnknownSmartCardException("Smart card is reset. Further communication requires reconnecting. Error code: " + Return);
                case SCARD_E_INVALID_PARAMETER:
                    throw new InvalidParameterException("Invalid parameter. Some cases in which this error is thrown is using an invalid reader index. Error code: " + Return);
                case SCARD_E_NOT_READY:
                    throw new UnknownSmartCardException("Smart card is not ready to accept commands. Try introducing a minor delay. Error code: " + Return);
                case STG_E_INVALIDPARAMETER:
                    throw new InvalidParameterException("Invalid parameter. Error code: " + Return);
                // Any unlisted code, including success, becomes UnknownSmartCardException carrying
                // the numeric code.
                default:
                    throw new UnknownSmartCardException("Error while reading card data. Error code: " + Return);
            }
        }

        /// <summary>
        /// Reads whole card files firstFile through lastFile into hex strings keyed by file number.
        /// For each file it selects the file, fetches the select reply with a 00C0 command, takes
        /// the file size from that reply, and reads the file with ReadBinary. It opens no
        /// transaction itself, so callers wrap it in Begin/EndTransaction.
        /// </summary>
        private Dictionary<int, System.Text.StringBuilder> ReadMPCOSData(int ReaderIndex, int firstFile, int lastFile)
        {
            uint ERROR_RETURN;

            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            byte[] buffer = new byte[MAX_ATR_SIZE];
            uint bufferLength = MAX_ATR_SIZE;
            // Only a capacity hint; the keys are the file numbers.
            Dictionary<int, StringBuilder> FilesInHex = new Dictionary<int, StringBuilder>(lastFile);
            uint cardType = MavCardType[ReaderIndex];
            switch (cardType)
            {
                case MAV1CARD:
                    // MAV1 opens the application, 3F00 and 0200 before the file loop. MAV3 and
                    // MAV4 select their application, then 0200 with a path select.
                    ERROR_RETURN = Transmit(ReaderIndex, MAV1SELECTAID, buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    ERROR_RETURN = Transmit(ReaderIndex, "00A4000c023F00", buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    ERROR_RETURN = Transmit(ReaderIndex, "00A40100020200", buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    for (int i = firstFile; i <= lastFile; i++)
                    {
                        FilesInHex[i] = new StringBuilder(64);
                        bufferLength = MAX_ATR_SIZE;
                        // File i is selected as id 020i, so i = 3 gives "00A40200020203".
                        ERROR_RETURN = Transmit(ReaderIndex, "00A4020002020" + i.ToString(), buffer, ref bufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        bufferLength = MAX_ATR_SIZE;
                        // The length of the 00C0 command is the second byte of the select reply.
                        // When that reply is only a 61xx status word, this byte is the count of
                        // waiting response bytes.
                        ERROR_RETURN = Transmit(ReaderIndex, "00C00000" + buffer[1].ToString("X2"), buffer, ref bufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        // MAV1 file size is big-endian at bytes 8–9 of the reply, so 0x01, 0x2C
                        // gives 300. It is read with MPCOSAdv because MAV1 offsets are 4-byte
                        // units.
                        int totaLen = Convert.ToInt32(buffer[8]) * 256 + Convert.ToInt32(buffer[9]);
                        FilesInHex[i].Append(ReadBinary(totaLen, 0, MPCOSAdv, ReaderIndex));
                    }
                    return FilesInHex;
                case MAV3CARD:
                    ERROR_RETURN = Transmit(ReaderIndex, MAV3SELECTAID, buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    ERROR_RETURN = Transmit(ReaderIndex, "00A40800020200", buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    for (int i = firstFile; i <= lastFile; i++)
                    {
                        FilesInHex[i] = new StringBuilder(64);
                        bufferLength = MAX_ATR_SIZE;
                        ERROR_RETURN = Transmit(ReaderIndex, "00A4020002020" + i.ToString(), buffer, ref bufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        bufferLength = MAX_ATR_SIZE;
                        ERROR_RETURN = Transmit(ReaderIndex, "00C00000" + buffer[1].ToString("X2"), buffer, ref bufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        // MAV3 and MAV4 take the size from bytes 4–5 and advance in bytes with
                        // GemSafeAdv.
                        int totaLen = Convert.ToInt32(buffer[4]) * 256 + Convert.ToInt32(buffer[5]);
                        FilesInHex[i].Append(ReadBinary(totaLen, 0, GemSafeAdv, ReaderIndex));
                    }
                    return FilesInHex;
                case MAV4CARD:
                    ERROR_RETURN = Transmit(ReaderIndex, MAV4SELECTAID, buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    ERROR_RETURN = Transmit(ReaderIndex, "00A40800020200", buffer, ref bufferLength);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                    {
                        SmartCardErrorHandler(ERROR_RETURN);
                    }
                    for (int i = firstFile; i <= lastFile; i++)
                    {
                        FilesInHex[i] = new StringBuilder(64);
                        bufferLength = MAX_ATR_SIZE;
                        ERROR_RETURN = Transmit(ReaderIndex, "00A4020002020" + i.ToString(), buffer, ref bufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        bufferLength = MAX_ATR_SIZE;
                        ERROR_RETURN = Transmit(ReaderIndex, "00C00000" + buffer[1].ToString("X2"), buffer, ref bufferLength);
                        if (ERROR_RETURN != SCARD_S_SUCCESS)
                        {
                            SmartCardErrorHandler(ERROR_RETURN);
                        }
                        int totaLen = Convert.ToInt32(buffer[4]) * 256 + Convert.ToInt32(buffer[5]);
                        FilesInHex[i].Append(ReadBinary(totaLen, 0, GemSafeAdv, ReaderIndex));
                    }
                    return FilesInHex;
                default:
                    throw new NoCardAvailableException("No Card or Reader Available. Please verify reader and card are inserted correctly.");
            }
        }

        /// <summary>
        /// Reads total_length bytes of the selected file starting at Offset and returns them as
        /// hex, with each reply's status word removed. It sends total_length / 252 full reads of
        /// 0xFC bytes, growing Offset by Advancement after each, then one read for the remainder;
        /// 600 bytes gives two 252-byte reads and one 96-byte read. Advancement is separate from
        /// the chunk size because Offset is in the card's own units.
        /// </summary>
        public string ReadBinary(int total_length, int Offset, int Advancement, int ReaderIndex)
        {

            int partial_desc = total_length / GemSafeAdv;
            byte[] CardBuffer = new byte[MAX_ATR_SIZE];
            uint CardBufferLength = MAX_ATR_SIZE;
            StringBuilder BinaryReadCommand = new StringBuilder(8);
            StringBuilder BinaryString = new StringBuilder(64);
            string SpecificElement = "";


            for (int desc = 0; desc < partial_desc; desc++)
            {
                // The command is rebuilt on each pass as "00B0" + four-digit offset + length, so
                // offset 252 gives "00B000FCFC".
                BinaryReadCommand.Remove(0, BinaryReadCommand.Length);
                BinaryReadCommand.Append(Offset.ToString("X4"));
                BinaryReadCommand.Insert(0, "00B0");

                BinaryReadCommand.Append("FC");   //FC

                CardBufferLength = MAX_ATR_SIZE;
                Transmit(ReaderIndex, BinaryReadCommand.ToString(), CardBuffer, ref CardBufferLength);

                SpecificElement = ConvertToString(CardBuffer, CardBufferLength); //Convert to Hex String
                // Cutting the last four hex characters removes the two status-word bytes.
                BinaryString.Append(SpecificElement.Substring(0, SpecificElement.Length - 4));
                Offset += Advancement;
            }

            // Remainder read: 96 left over gives length "60".
            int a_res = total_length % GemSafeAdv;
            if (a_res > 0)
            {
                BinaryReadCommand.Remove(0, BinaryReadCommand.Length);
                BinaryReadCommand.Append(Offset.ToString("X4"));
                BinaryReadCommand.Insert(0, "00B0");
                BinaryReadCommand.Append(a_res.ToString("X2"));
                CardBufferLength = MAX_ATR_SIZE;
                Transmit(ReaderIndex, BinaryReadCommand.ToString(), CardBuffer, ref CardBufferLength);

                SpecificElement = ConvertToString(CardBuffer, CardBufferLength); //Convert to Hex String
                BinaryString.Append(SpecificElement.Substring(0, SpecificElement.Length - 4));
            }
            return BinaryString.ToString();

        }

        /// <summary>
        /// Fills this reader's cache on first use and looks the name up. An unknown name throws
        /// KeyNotFoundException from the dictionary indexer, and an index outside the list throws
        /// ArgumentOutOfRangeException before any card access.
        /// </summary>
        private string GetElement(int ReaderIndex, string ElementName)
        {
            if (ListOfCachedCardInfo[ReaderIndex] == null)
            {
                if (Readers == null)
                    GetReaders(true);
                // PopulateCachedCardInfo throws on card errors and stores the dictionary only at
                // its end, so the null branch below is reached only if it returns without storing
                // one.
                PopulateCachedCardInfo(ReaderIndex);
                if (ListOfCachedCardInfo[ReaderIndex] != null)
                    return ListOfCachedCardInfo[ReaderIndex][ElementName].Value;
                else
                    return null;
            }
            else
            {
                return ListOfCachedCardInfo[ReaderIndex][ElementName].Value;
            }
        }

        /* Decodes the specific portion of an array and converts into an integer*/
        private uint ConvertToInt(byte[] array, int offset, int length)
        {
            // Decodes bytes with the least significant first: {0x34, 0x12} gives 0x1234. A null
            // array, negative length or range beyond the array throws UnknownSmartCardException.
            if (array == null || offset >= array.Length || (offset + length) > array.Length || length < 0)
                throw new UnknownSmartCardException("Error in input parameters !");

            int shift = 0;
            uint result = 0;
            for (int i = offset; i - offset < length; ++i)
            {
                if ((i - offset) > 4 && ((uint)array[i] << shift != 0))
                    throw new UnknownSmartCardException("Converting to integer error data is too large !");
                result += (uint)array[i] << shift;
                shift += 8;
            }
            return result;
        }

        /// <summary>
        /// Gathers the PIN state, the card edition from the detected type (1, 3 or 4; not set for
        /// other types), the card certificate's key size and whether a non-repudiation certificate
        /// exists. Both certificate steps go through ReadAllCertificates, so the second reuses the
        /// cache filled by the first.
        /// </summary>
        public MIVAVELCardProperties GetCardProperties(int ReaderIndex)
        {
            uint ERROR_RETURN;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            MIVAVELCardProperties CardProps = new MIVAVELCardProperties();
            int AvailablePinAttempts = 0;
            CardProps._myCardLocked = IsCardPinLocked(ReaderIndex, out AvailablePinAttempts);
            CardProps._myAvailablePinAttempts = AvailablePinAttempts;
            switch (MavCardType[ReaderIndex])
            {
                case MAV1CARD:
                    CardProps._myCardEdition = 1;
                    break;
                case MAV3CARD:
                    CardProps._myCardEdition = 3;
                    break;
                case MAV4CARD:
                    CardProps._myCardEdition = 4;
                    break;
            }
            CardProps._myKeySize = ReadCardCertificate(ReaderIndex).PublicKey.Key.KeySize;
            if (ReadDigitalSignatureCertificate(ReaderIndex) != null)
                CardProps._myDigitalSignatureAvailable = true;
            return CardProps;
        }

        /// <summary>
        /// Selects the application and requires a reply ending in 9000 or carrying a 61 status,
        /// otherwise it throws. It then sends a PIN verification with no PIN data, which under ISO
        /// 7816 reports the retry counter instead of using up an attempt. No transaction is opened
        /// here.
        /// </summary>
        private bool IsCardPinLocked(int ReaderIndex, out int AvailablePinAttempts)
        {
            AvailablePinAttempts = 0;
            uint ERROR_RETURN = 0;
            byte[] buffer = new byte[MAX_ATR_SIZE];
            uint bufferLength = MAX_ATR_SIZE;
            string result = null;

            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }
            uint cardType = MavCardType[ReaderIndex];
            switch (cardType)
            {
                case MAV1CARD:
                    // MAV1 selects through MAV1SELECTGEMSAFE and sends its own verification
                    // command. MAV3 and MAV4 share another pair of commands.
                    ERROR_RETURN = Transmit(ReaderIndex, MAV1SELECTGEMSAFE, buffer, ref bufferLength);
                    result = ConvertToString(buffer, bufferLength);
                    if (result.Length < 4 || (result.Substring(result.Length - 4) != SWRESULTOK && result.Substring(result.Length - 4, 2) != "61"))
                        throw new UnknownSmartCardException("Invalid Command for Querying PIN Lock");
                    bufferLength = MAX_ATR_SIZE;
                    ERROR_RETURN = Transmit(ReaderIndex, "0020008100", buffer, ref bufferLength);
                    result = ConvertToString(buffer, bufferLength);

                    // A 63xx status sets AvailablePinAttempts from its last hex digit, so "63C2"
                    // gives 2 and the card is reported unlocked. Any other status, 9000 included,
                    // leaves the count at 0.
                    if (result.Length >= 4 && result.Substring(result.Length - 4, 2) == "63")
                        AvailablePinAttempts = Int32.Parse(result.Substring(result.Length - 1), System.Globalization.NumberStyles.HexNumber);

                    // Reports locked when the reply is exactly "6983", or whenever the count is
                    // still 0.
                    return (result.Equals(SWPINLOCKEDRESULT) || AvailablePinAttempts <= 0);
                case MAV3CARD:
                    ERROR_RETURN = Transmit(ReaderIndex, MAV3SELECTAID, buffer, ref bufferLength);
                    result = ConvertToString(buffer, bufferLength);
                    if (result.Length < 4 || (result.Substring(result.Length - 4) != SWRESULTOK && result.Substring(result.Length - 4, 2) != "61"))
                        throw new UnknownSmartCardException("Invalid Command for Querying PIN Lock");

                    bufferLength = MAX_ATR_SIZE;
                    ERROR_RETURN = Transmit(ReaderIndex, "0020001100", buffer, ref bufferLength);
                    result = ConvertToString(buffer, bufferLength);

                    if (result.Length >= 4 && result.Substring(result.Length - 4, 2) == "63")
                        AvailablePinAttempts = Int32.Parse(result.Substring(result.Length - 1), System.Globalization.NumberStyles.HexNumber);

                    return (result.Equals(SWPINLOCKEDRESULT) || AvailablePinAttempts <= 0);
                case MAV4CARD:
                    ERROR_RETURN = Transmit(ReaderIndex, MAV4SELECTAID, buffer, ref bufferLength);
                    result = ConvertToString(buffer, bufferLength);
                    if (result.Length < 4 || (result.Substring(result.Length - 4) != SWRESULTOK && result.Substring(result.Length - 4, 2) != "61"))
                        throw new UnknownSmartCardException("Invalid Command for Querying PIN Lock");

                    bufferLength = MAX_ATR_SIZE;
                    ERROR_RETURN = Transmit(ReaderIndex, "0020001100", buffer, ref bufferLength);
                    result = ConvertToString(buffer, bufferLength);

                    if (result.Length >= 4 && result.Substring(result.Length - 4, 2) == "63")
                        AvailablePinAttempts = Int32.Parse(result.Substring(result.Length - 1), System.Globalization.NumberStyles.HexNumber);

                    return (result.Equals(SWPINLOCKEDRESULT) || AvailablePinAttempts <= 0);
                default:
                    // An unknown card type throws NoCardAvailableException, so the return below
                    // never runs.
                    SmartCardErrorHandler(SCARD_E_NO_SMARTCARD);
                    return false;
            }
        }
        /// <summary>
        /// Returns the cached array when there is one. Otherwise, inside one transaction, it
        /// selects the type's application, gets directory entries from
        /// GetAllCertificatesInformation and, for each entry, selects the file by path, fetches its
        /// control data, reads the certificate bytes and parses them into X509Certificate2. Entries
        /// whose select or response fetch fails are skipped. Any exception ends the transaction and
        /// is rethrown as UnknownSmartCardException with the original message.
        /// </summary>
        public X509Certificate2[] ReadAllCertificates(int ReaderIndex)
        {
            uint ERROR_RETURN;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            if (ListOfCachedCertificates[ReaderIndex] != null)
                return ListOfCachedCertificates[ReaderIndex];

            BeginTransaction(ReaderIndex);
            X509Certificate2 cert = null;
            try
            {
                //This is for responce information or card replies
                byte[] buffer = new byte[MAX_ATR_SIZE];
                uint bufferLength = MAX_ATR_SIZE;
                ERROR_RETURN = 0;
                uint cardType = MavCardType[ReaderIndex];
                switch (cardType)
                {
                    case MAV1CARD:
                        ERROR_RETURN = Transmit(ReaderIndex, MAV1SELECTGEMSAFE, buffer, ref bufferLength);
                        break;
                    case MAV3CARD:
                        ERROR_RETURN = Transmit(ReaderIndex, MAV3SELECTAID, buffer, ref bufferLength);
                        break;
                    case MAV4CARD:
                        ERROR_RETURN = Transmit(ReaderIndex, MAV4SELECTAID, buffer, ref bufferLength);
                        break;
                }
                // A failed select returns null, which is not cached, except for a bad-parameter
                // code, which throws.
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                {
                    EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                    if (STG_E_INVALIDPARAMETER == ERROR_RETURN)
                        SmartCardErrorHandler(ERROR_RETURN);
                    return null;
                }
                // A null or empty entry list throws here, and the catch below rewraps it as an
                // error while reading the certificate.
                List<string[]> certificateInformation = GetAllCertificatesInformation(ReaderIndex);
                if (certificateInformation == null || certificateInformation.Count == 0)
                {
                    EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                    throw new UnknownSmartCardException("Non compliant card profile.");
                }
                X509Certificate2[] certArray = null;
                for (int i = 0; i < certificateInformation.Count; i++)
                {
                    bufferLength = MAX_ATR_SIZE;
                    // The stored path begins with 3f00, which Substring(4) drops. The length byte
                    // is the remaining hex length divided by 2, so "3f005200b000" gives
                    // "00A4080004" + "5200b000".
                    ERROR_RETURN = Transmit(ReaderIndex, "00A40800" + ((certificateInformation[i][0].Length - 4) / 2).ToString("X2") + certificateInformation[i][0].Substring(4), buffer, ref bufferLength);
                    if (ERROR_RETURN == SCARD_S_SUCCESS)
                    {
                        bufferLength = MAX_ATR_SIZE;
                        ERROR_RETURN = Transmit(ReaderIndex, "00C00000" + buffer[1].ToString("X2"), buffer, ref bufferLength);
                        if (ERROR_RETURN == SCARD_S_SUCCESS)
                        {
                            // The reply holding the file's control data is copied before the next
                            // command overwrites buffer. Its bytes 4–5 give the size when the
                            // entry's length is 0.
                            byte[] buffer2 = (byte[])buffer.Clone();
                            bufferLength = MAX_ATR_SIZE;
                            // Only the success of this short read is checked; its data is not
                            // used.
                            ERROR_RETURN = Transmit(ReaderIndex, "00B0008602", buffer, ref bufferLength);
                            if (ERROR_RETURN != SCARD_S_SUCCESS)
                            {
                                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                                return null;
                            }
                            // Offset and length come from the entry as hex text, so "0100" is 256.
                            // A length of "0" or "00" falls back to the control-data size.
                            int length = int.Parse(certificateInformation[i][2], NumberStyles.HexNumber);
                            if (length == 0)
                                length = Convert.ToInt32(buffer2[4]) * 256 + Convert.ToInt32(buffer2[5]);
                            int offset = int.Parse(certificateInformation[i][1], NumberStyles.HexNumber);
                            byte[] binVal = ConvertToByteArray(ReadBinary(length, offset, GemSafeAdv, ReaderIndex));
                            if (binVal != null)
                            {
                                // Each parsed certificate grows the array by one, keeping
                                // directory order. Entries that yield no bytes are skipped.
                                cert = new X509Certificate2(binVal);
                                if (certArray == null)
                                {
                                    certArray = new X509Certificate2[1];
                                }
                                else
                                    Array.Resize(ref certArray, certArray.Length + 1);
                                certArray[certArray.Length - 1] = cert;
                            }
                        }
                    }
                }
                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                // A run that parsed nothing stores null, so the next call reads the card again.
                ListOfCachedCertificates[ReaderIndex] = certArray;
                return ListOfCachedCertificates[ReaderIndex];
            }
            catch (Exception ex)
            {
                EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
                throw new UnknownSmartCardException("Error while reading Certificate. Error code: " + ex.Message);
            }
        }

        /// <summary>
        /// Returns false when no certificate passes FindCardCertificate. Otherwise it returns the
        /// OCSP check against the embedded issuer certificate, with proxy used for the request.
        /// </summary>
        public bool ValidateCardCertificateWithOCSP(int ReaderIndex, WebProxy proxy = null)
        {
            //Read Card Certificate
            X509Certificate2 CardCert = ReadCardCertificate(ReaderIndex);
            if (CardCert == null)
                return false;

            // Get issuer certificate
            X509Certificate2 issuerCert = GetCertificateFromResource("PACIIDIssuanceCA.cer");
            return ValidateCertificateWithOCSP(CardCert, issuerCert, proxy);
        }

        /// <summary>
        /// Same as the card-certificate check, applied to the non-repudiation certificate found by
        /// ReadDigitalSignatureCertificate.
        /// </summary>
        public bool ValidateDigitalSignatureCertificateWithOCSP(int ReaderIndex, WebProxy proxy = null)
        {
            //Read Card Certificate
            X509Certificate2 CardCert = ReadDigitalSignatureCertificate(ReaderIndex);
            if (CardCert == null)
                return false;

            // Get issuer certificate
            X509Certificate2 issuerCert = GetCertificateFromResource("PACIIDIssuanceCA.cer");
            return ValidateCertificateWithOCSP(CardCert, issuerCert, proxy);
        }

        /// <summary>
        /// Copies the embedded resource "MelvaNo.Resources." + name into memory and parses it as a
        /// certificate. A missing resource gives a null stream, which fails at ms.Length.
        /// </summary>
        private X509Certificate2 GetCertificateFromResource(string CertResourceName)
        {
            X509Certificate2 cert = null;
            using (Stream ms = MyAssembly.GetManifestResourceStream("MelvaNo.Resources." + CertResourceName))
            {
                using (MemoryStream ms2 = new MemoryStream())
                {
                    int len;
                    Byte[] buf = new Byte[ms.Length * 10];
                    while ((len = ms.Read(buf, 0, buf.Length)) > 0)
                        ms2.Write(buf, 0, len);
                    cert = new X509Certificate2(ms2.ToArray());
                }
            }
            return cert;
        }

        /// <summary>
        /// online chooses between fetching the CRL from the URL the verifier derives from the
        /// certificate and reading the file at CRLfilepath.
        /// </summary>
        public bool ValidateCardCertificateWithCRL(int ReaderIndex, bool online, String CRLfilepath = null, WebProxy proxy = null)
        {
            //Read Card Certificate
            X509Certificate2 CardCert = ReadCardCertificate(ReaderIndex);
            if (CardCert == null)
                return false;

            // Get issuer certificate
            X509Certificate2 issuerCert = GetCertificateFromResource("PACIIDIssuanceCA.cer");
            return ValidateCertificateWithCRL(CardCert, issuerCert, online, CRLfilepath, proxy);
        }

        /// <summary>
        /// Same as ValidateCardCertificateWithCRL, applied to the non-repudiation certificate.
        /// </summary>
        public bool ValidateDigitalSignatureCertificateWithCRL(int ReaderIndex, bool online, String CRLfilepath = null, WebProxy proxy = null)
        {
            //Read Card Certificate
            X509Certificate2 CardCert = ReadDigitalSignatureCertificate(ReaderIndex);
            if (CardCert == null)
                return false;

            // Get issuer certificate
            X509Certificate2 issuerCert = GetCertificateFromResource("PACIIDIssuanceCA.cer");
            return ValidateCertificateWithCRL(CardCert, issuerCert, online, CRLfilepath, proxy);
        }

        /// <summary>
        /// Returns null when ReadAllCertificates returns null or no card certificate is found.
        /// </summary>
        public X509Certificate2 ReadCardCertificate(int ReaderIndex)
        {
            // An empty array also returns null.
            X509Certificate2[] arr = ReadAllCertificates(ReaderIndex);
            if (arr != null && arr.Length != 0)
                return FindCardCertificate(arr);
            return null;
        }

        /// <summary>
        /// Needs at least two certificates, so a card holding only one never yields a signature
        /// certificate.
        /// </summary>
        public X509Certificate2 ReadDigitalSignatureCertificate(int ReaderIndex)
        {
            X509Certificate2[] arr = ReadAllCertificates(ReaderIndex);
            if (arr != null && arr.Length > 1)
                return FindDigitalSignatureCertificate(arr);
            return null;
        }

        /// <summary>
        /// Returns the first certificate, in array order, whose key-usage extension includes
        /// NonRepudiation, or null if none does.
        /// </summary>
        private X509Certificate2 FindDigitalSignatureCertificate(X509Certificate2[] certArray)
        {
            for (int i = 0; i < certArray.Length; i++)
            {
                for (int j = 0; j < certArray[i].Extensions.Count; j++)
                {
                    if (certArray[i].Extensions[j].GetType() == typeof(X509KeyUsageExtension))
                        if ((((X509KeyUsageExtension)certArray[i].Extensions[j]).KeyUsages & X509KeyUsageFlags.NonRepudiation) == X509KeyUsageFlags.NonRepudiation)
                        {
                            return certArray[i];
                        }
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the first certificate whose key usage includes DigitalSignature but not
        /// NonRepudiation, and whose Subject contains "serialnumber" in any letter case under the
        /// current culture's comparison. The NonRepudiation test keeps it apart from the
        /// certificate FindDigitalSignatureCertificate returns.
        /// </summary>
        private X509Certificate2 FindCardCertificate(X509Certificate2[] certArray)
        {
            for (int i = 0; i < certArray.Length; i++)
            {
                for (int j = 0; j < certArray[i].Extensions.Count; j++)
                {
                    if (certArray[i].Extensions[j].GetType() == typeof(X509KeyUsageExtension))
                    {
                        var keyUsages = ((X509KeyUsageExtension)certArray[i].Extensions[j]).KeyUsages;
                        if (((keyUsages & X509KeyUsageFlags.NonRepudiation) != X509KeyUsageFlags.NonRepudiation) &&
                            ((keyUsages & X509KeyUsageFlags.DigitalSignature) == X509KeyUsageFlags.DigitalSignature) &&
                            CultureInfo.CurrentCulture.CompareInfo.IndexOf(certArray[i].Subject, "serialnumber", CompareOptions.IgnoreCase) >= 0)
                        {
                            return certArray[i];
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Returns false on an issuer-name mismatch, an expired or not-yet-valid certificate, or a
        /// bad signature, all without consulting a CRL. Afterwards it returns false when the
        /// certificate is listed as revoked and true otherwise. CRL access failures come out as
        /// CRLExpection, with web and I/O errors rewrapped; any other exception gives false.
        /// </summary>
        bool ValidateCertificateWithCRL(X509Certificate2 eeCert, X509Certificate2 issuerCert,
            bool online, String CRLfilepath = null, WebProxy proxy = null)
        {
            //Verify if card certificate is signed the issuer certificate
            Org.BouncyCastle.X509.X509Certificate xEECert = Org.BouncyCastle.Security.DotNetUtilities.FromX509Certificate(eeCert);
            Org.BouncyCastle.X509.X509Certificate xIssuerCert = Org.BouncyCastle.Security.DotNetUtilities.FromX509Certificate(issuerCert);

            // verify issuer DN
            if (!xEECert.IssuerDN.Equivalent(xIssuerCert.SubjectDN))
            {
                // The card certificate's issuer name must match the issuer's subject name before
                // the signature is checked.
                return false;
            }

            // CheckValidity throws when the current time is outside the validity period. Verify
            // throws when the issuer's public key does not verify the signature. Both cases become
            // false.
            try
            {
                // check date validity
                xEECert.CheckValidity();

                // verify signature
                xEECert.Verify(xIssuerCert.GetPublicKey());
            }
            catch (Exception)
            {
                return false;
            }

            try
            {
                bool IsRevoked = false;
                // The online path asks the verifier for the CRL URL of this certificate. The
                // offline path reads the file at CRLfilepath.
                if (online)
                {
                    IsRevoked = crl.IsCertificateInOnlineCRL(eeCert, crl.GetBaseCrlUrl(eeCert), proxy);
                }
                else
                {
                    IsRevoked = crl.IsCertificateInCrlFile(eeCert, CRLfilepath);
                }

                if (IsRevoked)
                    return false;
                else
                    return true;
            }
            catch (CRLExpection ex)
            {
                throw ex;
            }
            catch (WebException ex)
            {
                throw new CRLExpection("Exception in accessing CRL web server. Error: " + ex.Message);
            }
            catch (IOException ex)
            {
                throw new CRLExpection("Exception in accessing CRL file. Error: " + ex.Message);
            }
            catch (Exception ex)
            {
            }

            return false;
        }

        /// <summary>
        /// Runs the same issuer, validity and signature checks, then returns true only when
        /// PACIOCSPVerifier.Query reports Good. OCSPExpection passes through, a WebException
        /// becomes OCSPExpection, and anything else gives false.
        /// </summary>
        bool ValidateCertificateWithOCSP(X509Certificate2 eecert, X509Certificate2 issuerCert, WebProxy proxy = null)
        {
            // convert X509Certificate2 to bouncy certificate

            Org.BouncyCastle.X509.X509Certificate xEECert = Org.BouncyCastle.Security.DotNetUtilities.FromX509Certificate(eecert);
            Org.BouncyCastle.X509.X509Certificate xIssuerCert = Org.BouncyCastle.Security.DotNetUtilities.FromX509Certificate(issuerCert);

            // verify issuer DN
            if (!xEECert.IssuerDN.Equivalent(xIssuerCert.SubjectDN))
            {
                return false;
            }

            try
            {
                // check date validity
                xEECert.CheckValidity();

                // verify signature
                xEECert.Verify(xIssuerCert.GetPublicKey());

                // The query needs both certificates so the request can name the certificate and
                // its issuer.
                PACIOCSPVerifier oscp = new PACIOCSPVerifier();
                return oscp.Query(xEECert, xIssuerCert, proxy) == PACIOCSPVerifier.CertificateStatus.Good ? true : false;
            }
            catch (OCSPExpection ex)
            {
                throw ex;
            }
            catch (WebException ex)
            {
                throw new OCSPExpection("Exception in accessing OCSP web server. Error: " + ex.Message);
            }
            catch (Exception ex)
            {
            }

            return false;
        }

        /// <summary>
        /// Reads files 1 to 3, chooses the layout XML from file 1's version, decodes every element
        /// of those files to text, replaces the serial number and adjusts older-layout name fields,
        /// then stores the finished dictionary as this reader's cache entry. The cache is written
        /// only at the end, so a failure leaves the entry null and the next getter tries again.
        /// </summary>
        private void PopulateCachedCardInfo(int ReaderIndex)
        {
            int firstFile = 1;
            int lastFile = 3;

            uint ERROR_RETURN;
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                ERROR_RETURN = Connect(ReaderIndex);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    SmartCardErrorHandler(ERROR_RETURN);
            }

            #region Reading Binary Info   
            BeginTransaction(ReaderIndex);
            // One transaction covers all three files. The serial-number read below runs its own
            // transaction.
            Dictionary<int, StringBuilder> FilesInHex = ReadMPCOSData(ReaderIndex, firstFile, lastFile);
            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);

            // Version detection and layout lookup follow the same rules as in GetSpecificData.
            byte[] byteFiles = ConvertToByteArray(FilesInHex[firstFile].ToString());
            string AppVersion = byteFiles == null ? DEFAULTAPPVERSION : Encoding.UTF8.GetString(byteFiles, 0, 9).Trim('\0');
            if (string.IsNullOrEmpty(AppVersion) || !new Regex(APPVERSIONREGEX).IsMatch(AppVersion))
                AppVersion = DEFAULTAPPVERSION;

            Dictionary<string, CardElement> DeviceDictionary = new Dictionary<string, CardElement>(40);

            XDocument xmlDocument = null;

            Stream fXMLStream = MyAssembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema" + AppVersion + ".xsd");
            if (fXMLStream != null)
            {
                using (StreamReader fXmlStreamReader = new StreamReader(fXMLStream))
                {
                    if (fXmlStreamReader != null)
                        xmlDocument = XDocument.Load(fXmlStreamReader);
                }
            }
            else if (File.Exists(Directory.GetCurrentDirectory() + "\\MIVAVELCardSchema" + AppVersion + ".xsd"))
            {
                xmlDocument = XDocument.Load(Directory.GetCurrentDirectory() + "\\MIVAVELCardSchema" + AppVersion + ".xsd");
            }
            else
            {
                using (StreamReader fXmlStreamReader = new StreamReader(MyAssembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema111005711.xsd")))
                {
                    xmlDocument = XDocument.Load(fXmlStreamReader);
                }
            }

            var xDeviceXMLNt = xmlDocument.Element("schema");

            // PASSPORT_ is added first with an empty value, so the key exists even when the layout
            // has no such element. The fix-up below may replace it.
            DeviceDictionary.Add(PASSPORT_, new PACMAN.CardElement()
            {
                ByteSize = "0",
                File = "0",
                Index = "0",
                Length = "0",
                Name = PASSPORT_,
                Type = "xs:string",
                Value = ""
            });

            // Only files numbered 1 to 3 in the layout are decoded.
            var xDeviceXML = from device in xDeviceXMLNt.Elements()
                             where int.Parse(device.Attribute("name").Value) <= lastFile && int.Parse(device.Attribute("name").Value) >= firstFile
                             select device;

            foreach (var device in xDeviceXML)
            {
                string deviceName = device.Attribute("name").Value;
                int fileName = int.Parse(deviceName);
                for (int i = 0; i < device.Elements().Count(); i++)
                {
                    CardElement element = new CardElement();
                    element.File = deviceName;
                    element.Name = device.Elements().ElementAt(i).Attribute("name").Value;
                    element.ByteSize = device.Elements().ElementAt(i).Attribute("byteSize").Value;
                    int byteSize = int.Parse(element.ByteSize);
                    element.Index = device.Elements().ElementAt(i).Attribute("index").Value;
                    int index = int.Parse(element.Index);
                    element.Length = device.Elements().ElementAt(i).Attribute("length").Value;
                    element.Type = device.Elements().ElementAt(i).Attribute("type").Value;
                    // Value is the UTF-8 text of bytes [index, index + byteSize) of that file with
                    // NULs trimmed, so index 10 and size 4 read bytes 10 to 13. The file is
                    // converted from hex again for every element.
                    string hexVal = FilesInHex[fileName].ToString();
                    int valLength = hexVal.Length;
                    byte[] byteVal = ConvertToByteArray(hexVal);
                    element.Value = Encoding.UTF8.GetString(byteVal, index, byteSize).Trim('\0');

                    if (element.Name.Equals(CARD_SERIAL_NO_))
                    {
                        // The serial number comes from the GET DATA reply and replaces the value
                        // decoded from the file.
                        element.Value = GetSerialNumberFromCPLC0101Tag(ReaderIndex, int.Parse(element.Length));
                    }

                    DeviceDictionary[element.Name] = element;
                }
            }

            #region Legacy Card Hack
            // A digit anywhere in LATIN_NAME_4_ marks a card whose Latin fields are shifted.
            // LATIN_NAME_2_ is split on whitespace into parts 2 and 3, LATIN_NAME_3_ moves to
            // LATIN_NAME_4_, and LATIN_NAME_4_ moves to PASSPORT_. So "AB CD", "X", "P123" become
            // "AB", "CD", "X" and "P123".
            Regex regex = new Regex(@"\d+");
            if (regex.Match(DeviceDictionary[LATIN_NAME_4_].Value).Success)
            {
                string[] arbNameAry = DeviceDictionary[LATIN_NAME_2_].Value.Split();
                string arbName1 = null;
                string arbName2 = null;
                if (arbNameAry.Length > 1)
                {
                    arbName1 = arbNameAry[0];
                    arbName2 = arbNameAry[1];
                }
                else if (arbNameAry.Length == 1)
                {
                    arbName1 = arbNameAry[0];
                }
                string arbDoc = DeviceDictionary[LATIN_NAME_3_].Value;
                string arbPassport = DeviceDictionary[LATIN_NAME_4_].Value;
                CardElement arbName_2 = new CardElement();
                CardElement arbName_3 = new CardElement();
                CardElement arbDoc_2 = new CardElement();
                CardElement arbPassport_2 = new CardElement();
                // The position fields set here describe the replacement entries, but GetElement
                // reads only Value.
                arbName_2.File = arbName_3.File = arbDoc_2.File = arbPassport_2.File = "2";
                arbName_2.Type = arbName_3.Type = arbDoc_2.Type = arbPassport_2.Type = DeviceDictionary[LATIN_NAME_4_].Type;

                arbName_2.Length = arbName_3.Length = "1";
                arbDoc_2.Length = arbPassport_2.Length = "20";

                arbName_2.ByteSize = arbName_3.ByteSize = "1";
                arbDoc_2.ByteSize = arbPassport_2.ByteSize = "20";

                arbName_2.Name = LATIN_NAME_2_;
                arbName_3.Name = LATIN_NAME_3_;
                arbDoc_2.Name = LATIN_NAME_4_;
                arbPassport_2.Name = PASSPORT_;

                arbName_2.Index = "212";
                arbName_3.Index = "214";
                arbDoc_2.Index = "232";
                arbPassport_2.Index = "252";

                if (arbNameAry.Length > 1)
                {
                    arbName_2.Value = arbName1;
                    arbName_3.Value = arbName2;
                }
                else if (arbNameAry.Length == 1)
                {
                    arbName_2.Value = arbName1;
                    arbName_3.Value = "";
                }
                else
                {
                    arbName_2.Value = "";
                    arbName_3.Value = "";
                }
                arbDoc_2.Value = arbDoc;
                arbPassport_2.Value = arbPassport;
                DeviceDictionary[LATIN_NAME_2_] = arbName_2;
                DeviceDictionary[LATIN_NAME_3_] = arbName_3;
                DeviceDictionary[LATIN_NAME_4_] = arbDoc_2;
                DeviceDictionary[PASSPORT_] = arbPassport_2;
            }
            #endregion Legacy Card Hack
            #endregion Reading Binary Files

            // Storing the dictionary last makes the cache entry all-or-nothing.
            ListOfCachedCardInfo[ReaderIndex] = DeviceDictionary;

        }

        /// <summary>
        /// Reads file 4 and returns either the photo as hex (choice true) or its length as decimal
        /// text (choice false), using file 1 for the layout version. Nothing is cached. An empty
        /// string comes back when the layout lists no element for file 4.
        /// </summary>
        public string GetPhotoOrLength(bool choice, int ReaderIndex)
        {
            if (CardHandles[ReaderIndex] == (IntPtr)0)
            {
                Connect(ReaderIndex);
            }

            int file1 = 1;
            int lastFile = 4;

            BeginTransaction(ReaderIndex);
            // Only the file-4 read sits inside the transaction.
            Dictionary<int, StringBuilder> lastFileDictionary = ReadMPCOSData(ReaderIndex, lastFile, lastFile);
            EndTransaction(ReaderIndex, SCARD_LEAVE_CARD);
            // The version read of file 1 runs outside a transaction.
            byte[] byteFiles = ConvertToByteArray(ReadMPCOSData(ReaderIndex, file1, file1)[file1].ToString());
            string AppVersion = byteFiles == null ? DEFAULTAPPVERSION : Encoding.UTF8.GetString(byteFiles, 0, 9).Trim('\0');
            if (string.IsNullOrEmpty(AppVersion) || !new Regex(APPVERSIONREGEX).IsMatch(AppVersion))
                AppVersion = DEFAULTAPPVERSION;
            Dictionary<string, CardElement> DeviceDictionary = new Dictionary<string, CardElement>(2);

            XDocument xmlDocument = null;

            // Same layout lookup order as in GetSpecificData: versioned resource, file in the
            // current directory, then the default resource.
            Stream fXMLStream = MyAssembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema" + AppVersion + ".xsd");
            if (fXMLStream != null)
            {
                using (StreamReader fXmlStreamReader = new StreamReader(fXMLStream))
                {
                    if (fXmlStreamReader != null)
                        xmlDocument = XDocument.Load(fXmlStreamReader);
                }
            }
            else if (File.Exists(Directory.GetCurrentDirectory() + "\\MIVAVELCardSchema" + AppVersion + ".xsd"))
            {
                xmlDocument = XDocument.Load(Directory.GetCurrentDirectory() + "\\MIVAVELCardSchema" + AppVersion + ".xsd");
            }
            else
            {
                using (StreamReader fXmlStreamReader = new StreamReader(MyAssembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema111005711.xsd")))
                {
                    xmlDocument = XDocument.Load(fXmlStreamReader);
                }
            }

            var xDeviceXML = from device in xmlDocument.Element("schema").Elements()
                             where int.Parse(device.Attribute("name").Value) == lastFile
                             select device;

            foreach (var device in xDeviceXML)
            {
                string deviceName = device.Attribute("name").Value;
                int fileName = int.Parse(deviceName);
                for (int i = 0; i < device.Elements().Count(); i++)
                {
                    CardElement element = new CardElement();
                    int byteSize = 0;
                    element.ByteSize = device.Elements().ElementAt(i).Attribute("byteSize").Value;
                    int.TryParse(element.ByteSize, out byteSize);
                    element.Index = device.Elements().ElementAt(i).Attribute("index").Value;
                    int index = int.Parse(element.Index);
                    element.Name = device.Elements().ElementAt(i).Attribute("name").Value;
                    element.Type = device.Elements().ElementAt(i).Attribute("type").Value;
                    element.File = deviceName;
                    string hexVal = lastFileDictionary[fileName].ToString();
                    if (element.Name == PHOTO_LENGTH_)
                    {
                        int valLength = hexVal.Length;
                        byte[] byteVal = ConvertToByteArray(hexVal);
                        // The length is two big-endian bytes at index, so 0x12, 0x34 gives 4660.
                        ushort ret1 = (ushort)((byteVal[index]) * 256 + byteVal[index + 1]);
                        element.Value = Convert.ToString(ret1);
                        DeviceDictionary[element.Name] = element;
                    }
                    if (element.Name == PHOTO_)
                    {
                        // The photo is everything from byte index to the end of the file, kept as
                        // hex with two characters per byte, hence index * 2.
                        element.Value = hexVal.Substring(index * 2);
                        DeviceDictionary[element.Name] = element;
                    }
                }
            }
            // Both keys are filled only if the layout names both elements for file 4.
            if (DeviceDictionary.Count == 0)
                return "";
            if (choice)
                return DeviceDictionary[PHOTO_].Value;
            return DeviceDictionary[PHOTO_LENGTH_].Value;
        }

        /// <summary>
        /// Selects the file by path, so "51005003" gives "00A4080004" + "51005003". It returns the
        /// concatenated hex of up to ten DER objects read in sequence, or null on any transmit or
        /// status failure. Each object's size comes from a 4-byte header read at start_index, and
        /// the object is then read in chunks of at most 250 bytes.
        /// </summary>
        private string ReadPKCSFile(int ReaderIndex, string File)
        {
            short FileLenNum = (Int16)(File.Length / 2);
            string FileLenString = string.Format("{0:X2}", FileLenNum);
            string select_front_42 = "00A40800" + FileLenString + File;
            UInt32 recvlen = MAX_ATR_SIZE;
            byte[] Pbuffer = new Byte[MAX_ATR_SIZE];
            uint ERROR_RETURN = Transmit(ReaderIndex, select_front_42, Pbuffer, ref recvlen);
            if (ERROR_RETURN != SCARD_S_SUCCESS)
                return null;
            if (recvlen < 2)
                return null;

            // The select reply must end with 9000 or carry a 61 first status byte.
            if ((Pbuffer[recvlen - 2] != 0x90) || (Pbuffer[recvlen - 1] != 0x00))
            {
                if (Pbuffer[recvlen - 2] != 0x61)
                    return null;
            }

            int flag = 0;

            UInt32 toRead = 4;
            UInt32 start_index = 0;

            string s = "";

            int who = 0;

            do
            {
                // Header read of four bytes at start_index, with the offset split into high and
                // low bytes, so 300 gives "01" and "2C".
                toRead = 4;
                string start_index_str_1 = string.Format("{0:X2}", start_index / 256);
                string start_index_str_2 = string.Format("{0:X2}", start_index % 256);
                string toRead_str = string.Format("{0:X2}", toRead);
                string get_front_4 = "00B0" + start_index_str_1 + start_index_str_2 + toRead_str;
                recvlen = MAX_ATR_SIZE;
                ERROR_RETURN = Transmit(ReaderIndex, get_front_4, Pbuffer, ref recvlen);
                if (ERROR_RETURN != SCARD_S_SUCCESS)
                    return null;
                if ((Pbuffer[recvlen - 2] != 0x90) || (Pbuffer[recvlen - 1] != 0x00) || (recvlen < 4))
                    return null;
                UInt32 Total_CERT = Pbuffer[1];

                // A zero third header byte ends the scan.
                if (Pbuffer[2] == 0x00)
                {
                    break;
                }

                // Size from the header: the short form adds the tag and length bytes (length + 2).
                // The long form takes n = first length byte − 128, allowing only 1 or 2, reads n
                // bytes through ConvertToInt and adds 2 + n. Longer forms return null.
                if (Pbuffer[2] <= 0x7f)
                {
                    Total_CERT = Total_CERT + 2;
                }
                else
                {
                    Total_CERT = Total_CERT - 128;
                    if (Total_CERT <= 2)
                    {
                        UInt32 tmp = Total_CERT;
                        Total_CERT = ConvertToInt(Pbuffer, 2, (int)Total_CERT);
                        Total_CERT = Total_CERT + 2 + tmp;
                    }
                    else
                        return null;
                }
                toRead = Total_CERT;
                flag = 0;
                // An object over 250 bytes is read as flag full chunks (0xFA = 250) from
                // start_index 0, plus a remainder. So 600 gives reads of 250 at 0, 250 at 250 and
                // 100 at 500, leaving start_index at 600.
                if (Total_CERT > 250)
                {
                    flag = (int)Total_CERT / 250;
                    toRead = Total_CERT % 250;
                    start_index = 0;
                }

                do
                {
                    // flag == 0 marks the last (or only) read of toRead bytes. flag drops below
                    // zero after it, which ends the inner loop.
                    if (flag == 0)
                    {
                        flag--;
                        start_index_str_1 = string.Format("{0:X2}", start_index / 256);
                        start_index_str_2 = string.Format("{0:X2}", start_index % 256);
                        toRead_str = string.Format("{0:X2}", toRead);
                        get_front_4 = "00B0" + start_index_str_1 + start_index_str_2 + toRead_str;
                    }
                    else
                    {
                        start_index_str_1 = string.Format("{0:X2}", start_index / 256);
                        start_index_str_2 = string.Format("{0:X2}", start_index % 256);
                        get_front_4 = "00B0" + start_index_str_1 + start_index_str_2 + "FA";
                        flag--;
                    }

                    recvlen = MAX_ATR_SIZE;
                    ERROR_RETURN = Transmit(ReaderIndex, get_front_4, Pbuffer, ref recvlen);
                    if (ERROR_RETURN != SCARD_S_SUCCESS)
                        return null;
                    if ((Pbuffer[recvlen - 2] != 0x90) || (Pbuffer[recvlen - 1] != 0x00) || (recvlen < 4))
                        return null;
                    // Full chunks advance by 250 and the last read by toRead, so start_index ends
                    // where the next object starts.
                    if (flag >= 0)
                        start_index += 250;
                    else
                        start_index += toRead;
                    // Passing recvlen − 2 leaves out the two status-word bytes.
                    s += ConvertToString(Pbuffer, recvlen - 2);
                }
                while (flag >= 0);
                // At most ten objects are read from one file.
                who++;
            }
            while (who < 10);
            return s;
        }

        /// <summary>
        /// Parses the certificate directory into entries { path hex, offset hex, length hex, label
        /// }. It reads the directory with ReadPKCSFile, splits it into top-level DER objects, and
        /// for each object that starts with a UTF8String label it pulls the path, offset and length
        /// fields from a nested [1] context element. For MAV3 and MAV4 a fixed first entry with
        /// offset and length "0" is always added, and it is all that is returned when the directory
        /// read is empty. Null means the directory exceeded 10 KB or an object lacked the expected
        /// structure.
        /// </summary>
        private List<string[]> GetAllCertificatesInformation(int ReaderIndex)
        {
            List<string> certList = new List<string>();
            List<string[]> retList = new List<string[]>();
            List<byte[]> certInfoArray = new List<byte[]>();
            string certListForMe = "";

            string[] lvals = new string[4];

            switch (MavCardType[ReaderIndex])
            {
                case MAV1CARD:
                    certList.Add(ReadPKCSFile(ReaderIndex, "50005003"));
                    break;

                case MAV3CARD:
                    lvals = new string[4];
                    lvals[3] = "The Sample Registry Office";
                    lvals[0] = "3F005200B000";
                    lvals[1] = "0";
                    lvals[2] = "0";
                    retList.Add(lvals);

                    certListForMe = ReadPKCSFile(ReaderIndex, "51005003");
                    if (!string.IsNullOrEmpty(certListForMe))
                    {
                        certList.Add(certListForMe);
                    }
                    else
                        return retList;
                    break;

                case MAV4CARD:
                    lvals = new string[4];
                    lvals[3] = "The Sample Registry Office";
                    lvals[0] = "3F005200B000";
                    lvals[1] = "0";
                    lvals[2] = "0";
                    retList.Add(lvals);

                    certListForMe = ReadPKCSFile(ReaderIndex, "51005003");
                    if (!string.IsNullOrEmpty(certListForMe))
                    {
                        certList.Add(certListForMe);
                    }
                    else
                        return retList;
                    break;
            }

            // Only the first directory read is parsed. Its hex is turned back into bytes and
            // limited to 10240 bytes.
            byte[] buffer = ConvertToByteArray(certList[0]);
            if (buffer.Length == 0 || buffer.Length > (1024 * 10))
            {
                return null;
            }

            #region Extract each certificate from buffer
            List<byte[]> certBufferArray = new List<byte[]>();
            for (int i = 0; i < buffer.Length; )
            {
                // Object size is the length byte + 2 for the tag and length. A length byte of 0
                // stops the scan, so trailing zero padding ends it.
                int localLen = buffer[i + 1] + 2;

                // The size of certificate should at least larger than 1
                if (localLen <= 2)
                {
                    break;
                }

                // Get the certificate's size
                if (localLen - 2 >= 128)
                {
                    // Long form: 0x82 0x01 0x2C means two length bytes. j runs 2 then 1, adding
                    // 0x2C and 0x01 << 8 for 300, plus 2 + 2 header bytes for a 304-byte object.
                    int len2 = localLen - 128 - 2;
                    localLen = 0;
                    for (int j = len2; j > 0; --j)
                    {
                        localLen += buffer[i + 1 + j] << (((len2 - j) * 8));
                    }
                    localLen += 2 + len2;
                }
                byte[] zcertBuffer = new byte[localLen];

                // Load buffer
                if ((localLen + i) > buffer.Length)
                {
                    // An object that would run past the buffer end stops the scan. The objects
                    // collected before it are still processed.
                    break;
                }
                Buffer.BlockCopy(buffer, i, zcertBuffer, 0, localLen);
                certBufferArray.Add(zcertBuffer);
                i += localLen;
            }
            int subjectIndex = 0;
            string directoryName = null;
            for (int z = 0; z < certBufferArray.Count; z++)
            { //loop 1
                // Index 4 is the first byte inside the inner element when both the outer and inner
                // lengths use the short form. Long-form lengths push it right by their extra
                // length bytes.
                int Indexz = 4;
                if (certBufferArray[z][1] > 0x80)
                {
                    int lengthByteNumb = certBufferArray[z][3 + certBufferArray[z][1] - 0x80];
                    Indexz = 4 + certBufferArray[z][1] - 0x80 + (lengthByteNumb > 0x80 ? lengthByteNumb - 0x80 : 0);
                }
                // 0x0C is the DER UTF8String tag. Only objects with one at this position are
                // treated as directory entries, and its text becomes the entry label.
                if (certBufferArray[z][Indexz] == 0x0c)
                {
                    int lenOfLenByte = 1;
                    int lengthOfDirName = certBufferArray[z][Indexz + lenOfLenByte];
                    if (lengthOfDirName > 0x80)
                    { //loop 2
                        lenOfLenByte = lengthOfDirName - 0x80;
                        lengthOfDirName = 0;
                        for (int i = lenOfLenByte; i > 0; --i)
                        {
                            int lengthByteNumb = certBufferArray[z][3 + certBufferArray[z][1] - 0x80];
                            Indexz = 4 + certBufferArray[z][1] - 0x80 + (lengthByteNumb > 0x80 ? lengthByteNumb - 0x80 : 0); ;
                        }
                    }
                    byte[] directoryNameBytes = new byte[lengthOfDirName];
                    Buffer.BlockCopy(certBufferArray[z], Indexz + lenOfLenByte + 1, directoryNameBytes, 0, lengthOfDirName);
                    directoryName = ASCIIEncoding.ASCII.GetString(directoryNameBytes);
                    subjectIndex = z;

                    int cntr = 1;
                    int i2 = 3;
                    byte[] TLV = null;
                    // The walk skips two fields, then expects 0xA1 (a context-specific [1] tag)
                    // followed by a short length and a SEQUENCE tag 0x30. That sequence's content
                    // is copied into TLV.
                    if (cntr != 0)
                    {
                        if (certBufferArray[subjectIndex][i2 - 2] >= 0x80)
                            i2 += certBufferArray[subjectIndex][i2 - 2] - 0x80;
                        int len = certBufferArray[subjectIndex][i2];
                        if (len >= 0x80)
                        {
                            int lenOfLen = (byte)len - 0x80;
                            len = 0;
                            for (int i = 0; i < lenOfLen; i++)
                            {
                                ++i2;
                                len += certBufferArray[subjectIndex][i2] * 256 * i;
                            }
                        }
                        i2 += (certBufferArray[subjectIndex][i2]) + 2;
                        len = certBufferArray[subjectIndex][i2];
                        i2 += (certBufferArray[subjectIndex][i2]) + 2;
                        len = certBufferArray[subjectIndex][i2 - 1];
                        if (len == 0xa1)
                        {
                            if (certBufferArray[subjectIndex][i2] < 0x80 && (certBufferArray[subjectIndex][i2 + 1]) == 0x30)
                            {
                                TLV = new byte[certBufferArray[subjectIndex][i2 + 2]];
                                Buffer.BlockCopy(certBufferArray[subjectIndex], i2 + 3, TLV, 0, TLV.Length);
                            }
                        }
                    }

                    // An object without that structure makes the whole method return null,
                    // dropping the entries already collected.
                    if (TLV == null)
                        return null;

                    // Inside TLV, byte 3 is the length of the path bytes, followed by the offset
                    // field and then the length field, each laid out as tag, length, value. A
                    // field that is absent becomes a single zero byte.
                    i2 = 3;

                    byte[] certPathArray = new byte[TLV[i2]];
                    Buffer.BlockCopy(TLV, i2 + 1, certPathArray, 0, certPathArray.Length);
                    i2 += (TLV[i2]) + 2;

                    byte[] certOffsetArray;
                    if (i2 >= TLV.Length)
                    {
                        certOffsetArray = new byte[1];
                    }
                    else
                    {
                        certOffsetArray = new byte[TLV[i2]];
                        Buffer.BlockCopy(TLV, i2 + 1, certOffsetArray, 0, certOffsetArray.Length);
                    }

                    byte[] certLengthArray;
                    if (i2 >= TLV.Length)
                    {
                        certLengthArray = new byte[1];
                    }
                    else
                    {
                        i2 += (TLV[i2]) + 2;
                        certLengthArray = new byte[TLV[i2]];
                        Buffer.BlockCopy(TLV, i2 + 1, certLengthArray, 0, certLengthArray.Length);
                    }

                    // A path not starting at 3F00 is made absolute. A 2-byte id gets 3F 00 51 00
                    // in front, so 50 01 becomes 3F00 5100 5001; a longer path gets only 3F 00.
                    if (certPathArray[0] != 0x3F || certPathArray[1] != 0x00)
                    {
                        if (certPathArray.Length == 2)
                        {
                            Array.Resize(ref certPathArray, certPathArray.Length + 4);
                            Buffer.BlockCopy(certPathArray, 0, certPathArray, 4, 2);
                            Buffer.BlockCopy(new byte[] { 0x3F, 0x00, 0x51, 0x00 }, 0, certPathArray, 0, 4);
                        }
                        else
                        {
                            Array.Resize(ref certPathArray, certPathArray.Length + 2);
                            Buffer.BlockCopy(certPathArray, 0, certPathArray, 2, certPathArray.Length - 2);
                            Buffer.BlockCopy(new byte[] { 0x3F, 0x00 }, 0, certPathArray, 0, 2);
                        }
                    }

                    certInfoArray.Clear();

                    certInfoArray.Add(certPathArray);
                    certInfoArray.Add(certOffsetArray);
                    certInfoArray.Add(certLengthArray);

                    // Each byte array is written as lowercase hex and the label goes last, giving
                    // entries such as { "3f0051005001", "00", "00", label }. ReadAllCertificates
                    // later drops the leading "3f00" before selecting.
                    string[] finalCertInfo = new string[certInfoArray.Count + 1];
                    finalCertInfo[finalCertInfo.Length - 1] = directoryName;
                    for (int j = 0; j < certInfoArray.Count; j++)
                    {
                        StringBuilder sb = new StringBuilder(certInfoArray[j].Length * 2);
                        foreach (byte t in certInfoArray[j])
                        {
                            sb.AppendFormat("{0:x2}", t);
                        }
                        finalCertInfo[j] = sb.ToString();
                    }
                    retList.Add(finalCertInfo);
                }
            }
            #endregion Extract each certificate from buffer
            return retList;
        }
    }
}
