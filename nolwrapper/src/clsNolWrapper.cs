/*
 * Wraps a native client library: it turns native callbacks into static .NET events, copies native
 * order and ticker structures into managed classes by reading fixed byte offsets, and forwards
 * filter and trading-session calls to NativeMethods. The constructor builds the callback delegates
 * and their function pointers, and keeps both in instance fields. The events and the blnOnline,
 * blnSetOnlineCallback, accLoad and initStatus flags are static, so every instance shares them.
 * fAddToFilter registers the online callback the first time it is needed, and fDisconnect clears
 * that registration flag so the next filter call registers again. Errors are caught and reported
 * through evtEventLog at level 2, many of them only when IsDebugMode is set.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


namespace nol_wrapper
{
    public partial class clsNolWrapper : IDisposable
    {

        /// <summary>
        /// Undef is -1, outside the 0 to 3 range used by the other members, so it cannot be
        /// mistaken for any of them.
        /// </summary>
        public enum enuOrderType
        {
            NewOrder = 0,
            ModOrder = 1,
            DelOrder = 2,
            StatOrder = 3,
            Undef = -1,
        }

        /// <summary>
        /// All is 0 and UndefList is -1, so neither overlaps the positive values 1 to 4 that name a
        /// single kind of list.
        /// </summary>
        public enum enuTypeOfList
        {
            UndefList = -1,
            Symbol = 1,
            ISIN = 2,
            CFI = 3,
            MarketCode = 4,
            All = 0,
        }

        // callbacks that are called from unmanaged code
        // to get event notifications.
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        private unsafe delegate void GetAccountCallbackDelegate(NOL3Client._NolAggrStatement_* state);

        /// <summary>
        /// Each callback delegate is marked Cdecl so that stack cleanup matches the native caller.
        /// A mismatched convention would corrupt the stack on every callback. This one receives a
        /// raw pointer to an ANSI string, which fOutlookCallback decodes.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        private delegate void GetOutlookCallbackDelegate(IntPtr news);

        /// <summary>
        /// The pointer refers to a native order-report structure that fOrderReportUTM reads field
        /// by field at fixed byte offsets.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        private unsafe delegate void GetOrderCallbackDelegate(NOL3Client._NolOrderReport_* order);

        /// <summary>
        /// The pointer refers to a native recent-info structure, passed by address like the order
        /// report.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        private unsafe delegate void GetOnlineCallbackDelegate(NOL3Client._NolRecentInfo_* info);

        /// <summary>
        /// The status arrives as a plain int and is forwarded unchanged by fStatusCallback.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        private delegate void GetStatusCallbackDelegate(int status);

        /// <summary>
        /// The delegates are kept in instance fields so the garbage collector cannot reclaim them
        /// while unmanaged code still holds their pointers. A pointer from
        /// GetFunctionPointerForDelegate stays valid only as long as its delegate is alive.
        /// </summary>
        private GetAccountCallbackDelegate accountCallback;
        private GetOutlookCallbackDelegate outlookCallback;
        private GetOrderCallbackDelegate orderCallback;
        private GetOnlineCallbackDelegate onlineCallback;

        private GetStatusCallbackDelegate statusCallback;

        // function pointers of the delegates handed to unmanaged code
        private IntPtr accountCallbackPtr;
        /// <summary>
        /// Each pointer is valid only while the matching delegate field still references its
        /// delegate. Replacing or clearing a delegate field while native code holds the pointer
        /// would leave that pointer dangling.
        /// </summary>
        private IntPtr outlookCallbackPtr;
        private IntPtr orderCallbackPtr;
        private IntPtr onlineCallbackPtr;
        private IntPtr statusCallbackPtr;

        /// <summary>
        /// initStatus starts at this value until an initialisation result replaces it.
        /// </summary>
        public const int INIT_STATUS_DEFAULT = -1;

        public const int INIT_STATUS_OK = 0;

        public const int INIT_STATUS_OK_5OFFERS = 5;

        public const int INIT_STATUS_OK_ALL = 20;

        public const int INIT_STATUS_SYNC_NOT_CONNECT = -4;

        public const int INIT_STATUS_UNKNOWN_USER = -75;

        public const int STATUS_TICKER_ERR = -34;

        public const int STATUS_TICKER_MAX_ERR = -33;

        public const int STATUS_TICKER_OK = 6;

        /// <summary>
        /// Catch blocks guarded by this flag swallow their exceptions without any log entry while
        /// it is false.
        /// </summary>
        private static bool IsDebugMode = false;

        #region Events

        /// <summary>
        /// Every call to raise_evtEventLog in this code passes 2 as intLevel.
        /// </summary>
        public delegate void LogEventHandler
        (
            int intLevel,
            string strMessage
        );

        /// <summary>
        /// The event is static, so subscribers are shared by all instances. A subscriber stays
        /// referenced by the static field, and cannot be collected, until it unsubscribes.
        /// </summary>
        public static event LogEventHandler evtEventLog;

        /// <summary>
        /// The handler is copied to a local first, so an unsubscribe on another thread between the
        /// null check and the call cannot leave a null to invoke. An exception thrown by a handler
        /// propagates to the caller.
        /// </summary>
        protected static void raise_evtEventLog
        (
            int intLevel,
            string strMessage
        )
        {
            LogEventHandler handler = clsNolWrapper.evtEventLog;
            if (handler != null)
            {
                handler(intLevel, strMessage);
            }
        }
        public delegate void OutlookEventHandler
        (
            string strMessage
        );

        /// <summary>
        /// Raised from fOutlookCallback with the text decoded from the native pointer.
        /// </summary>
        public static event OutlookEventHandler evtOutlookMessage;

        /// <summary>
        /// Same copy-then-check pattern as raise_evtEventLog.
        /// </summary>
        protected static void raise_evtOutlookMessage
        (
            string strMessage
        )
        {
            OutlookEventHandler handler = clsNolWrapper.evtOutlookMessage;
            if (handler != null)
            {
                handler(strMessage);
            }
        }
        public delegate void QuotesOnlineEventHandler
        (
            clsNolWrapper.clsRecentInfo recentInfo
        );

        /// <summary>
        /// Handlers receive a clsRecentInfo whose ticker and Offers members are created by its
        /// constructor.
        /// </summary>
        public static event QuotesOnlineEventHandler evtQuotesOnline;

        protected static void raise_evtQuotesOnline
        (
            clsNolWrapper.clsRecentInfo recentInfo
        )
        {
            QuotesOnlineEventHandler handler = clsNolWrapper.evtQuotesOnline;
            if (handler != null)
            {
                handler(recentInfo);
            }
        }
        public delegate void StatementEventHandler
        (
            clsNolWrapper.clsStatementCollection statements
        );

        /// <summary>
        /// Handlers receive the whole collection at once rather than one event per statement.
        /// </summary>
        public static event StatementEventHandler evtStatement;

        protected static void raise_evtStatement
        (
            clsNolWrapper.clsStatementCollection statements
        )
        {
            StatementEventHandler handler = clsNolWrapper.evtStatement;
            if (handler != null)
            {
                handler(statements);
            }
        }

        public delegate void OrderReportEventHandler
        (
            clsNolWrapper.clsOrderReport orderReport
        );
        /// <summary>
        /// Raised from fOrderCallback once per native report, with a newly created clsOrderReport
        /// each time.
        /// </summary>
        public static event OrderReportEventHandler evtOrderReport;

        protected static void raise_evtOrderReport
        (
            clsNolWrapper.clsOrderReport orderReport
        )
        {
            OrderReportEventHandler handler = clsNolWrapper.evtOrderReport;
            if (handler != null)
            {
                handler(orderReport);
            }
        }
        public delegate void ConnectionStatusHandler
        (
            int intStatus
        );

        /// <summary>
        /// Raised from fStatusCallback with the native int passed through unchanged.
        /// </summary>
        public static event ConnectionStatusHandler evtConnectionStatus;

        protected static void raise_evtConnectionStatus
        (
            int intStatus
        )
        {
            ConnectionStatusHandler handler = clsNolWrapper.evtConnectionStatus;
            if (handler != null)
            {
                handler(intStatus);
            }
        }
        #endregion

        /// <summary>
        /// Runs on whatever thread the native library calls it from. The text is read as a
        /// null-terminated ANSI string. The catch keeps exceptions, including those thrown by event
        /// handlers, from unwinding into native code, and it logs them whether or not debug mode is
        /// set.
        /// </summary>
        private static void fOutlookCallback(IntPtr news)
        {
            try
            {
                raise_evtOutlookMessage(Marshal.PtrToStringAnsi(news));
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fOutlookCallback: " + myerr.ToString());
            }
        }

        /// <summary>
        /// A fresh clsOrderReport is filled and then raised. fOrderReportUTM catches its own
        /// exceptions, so if decoding stops partway the report is still raised, with the remaining
        /// fields left at their constructor defaults.
        /// </summary>
        private static unsafe void fOrderCallback(NOL3Client._NolOrderReport_* order)
        {
            try
            {
                clsOrderReport pOrder = new clsOrderReport();
                fOrderReportUTM(order, pOrder);
                raise_evtOrderReport(pOrder);
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fOrderCallback: " + myerr.ToString());
            }
        }

        /// <summary>
        /// Passes the native status straight to subscribers. The catch stops a handler's exception
        /// from reaching native code.
        /// </summary>
        private static void fStatusCallback(int status)
        {
            try
            {
                raise_evtConnectionStatus(status);
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fStatusCallback: " + myerr.ToString());
            }
        }


        /// <summary>
        /// Allocates an unmanaged ANSI copy of the string with StringToHGlobalAnsi. The caller owns
        /// that buffer and must release it with Marshal.FreeHGlobal, as fAddToFilter and
        /// fRemoveFromFilter do. For a null string the call returns a zero pointer.
        /// </summary>
        private unsafe sbyte* fStringToChar(string strValue)
        {
            return (sbyte*)Marshal.StringToHGlobalAnsi(strValue).ToPointer();
        }

        /// <summary>
        /// Delegates the copy to the two-argument overload, then walks from t to the first zero
        /// byte and writes zero at that position. The scan assumes the buffer holds a zero byte
        /// somewhere; without one it would run past the buffer.
        /// </summary>
        private unsafe void fStringToCharArray(sbyte* t, string strValue, bool zeroTermIdentifier)
        {
            try
            {
                fStringToCharArray(t, strValue);
                sbyte* end = t;
                while (*end != 0)
                {
                    end++;
                }
                *end = 0;
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fStringToCharArray: " + myerr.ToString());
            }
        }

        /// <summary>
        /// Copies each character as one byte. Convert.ToByte throws OverflowException for
        /// characters above 255; the catch then leaves the buffer partly overwritten. The copy loop
        /// writes no terminator itself, so the buffer must already hold a zero byte at or after
        /// t[length]. For example, a buffer holding "ABCDEF" plus a zero, given "XY", becomes
        /// "XYCDEF". The scan then measures 6, which is more than 2, so the loop runs.
        /// </summary>
        private unsafe void fStringToCharArray(sbyte* t, string strValue)
        {
            try
            {
                int index = 0;
                while (index < strValue.Length)
                {
                    t[index] = (sbyte)Convert.ToByte(strValue[index]);
                    index++;
                }
                sbyte* end = t;
                while (*end != 0)
                {
                    end++;
                }
                if (end - t > strValue.Length)
                {
                    int length = strValue.Length;
                    int offset = 0;
                    // Each pass re-measures the zero-terminated length. In the example the first
                    // pass measures 6; offset 0 is below 6 minus 2, so t[2] is set to zero. The
                    // next pass measures 2, and offset 1 is not below 0, so the loop stops. The
                    // net result is the string's bytes followed by a zero at t[length].
                    while (true)
                    {
                        sbyte* current = t;
                        while (*current != 0)
                        {
                            current++;
                        }
                        if (offset >= (int)(current - t) - length)
                        {
                            break;
                        }
                        t[offset + length] = 0;
                        offset++;
                    }
                }
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fStringToCharArray: " + myerr.ToString());
            }
        }

        /// <summary>
        /// Each delegate is stored in its field before its pointer is taken, so the delegate stays
        /// alive as long as the instance does. The constructor only creates these pointers; it
        /// hands none of them to native code. The targets are static methods, so the events they
        /// raise are shared across instances. onlineCallback and its pointer are not set here.
        /// </summary>
        public unsafe clsNolWrapper()
        {
            try
            {
                accountCallback = new GetAccountCallbackDelegate(fAccountCallback);
                accountCallbackPtr = Marshal.GetFunctionPointerForDelegate(accountCallback);
                outlookCallback = new GetOutlookCallbackDelegate(fOutlookCallback);
                outlookCallbackPtr = Marshal.GetFunctionPointerForDelegate(outlookCallback);
                orderCallback = new GetOrderCallbackDelegate(fOrderCallback);
                orderCallbackPtr = Marshal.GetFunctionPointerForDelegate(orderCallback);
                statusCallback = new GetStatusCallbackDelegate(fStatusCallback);
                statusCallbackPtr = Marshal.GetFunctionPointerForDelegate(statusCallback);
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::clsNolWrapper: " + myerr.ToString());
            }
        }

        #region classes

        /// <summary>
        /// Every string starts as "" rather than null. Consumers of a ticker that was never filled
        /// can therefore compare or concatenate without null checks.
        /// </summary>
        public class clsNolTicker
        {
            public string Isin;

            public string Name;

            public string MarketCode;

            public string CFI;

            public string Group;

            public clsNolTicker()
            {
                try
                {
                    this.Isin = "";
                    this.Name = "";
                    this.MarketCode = "";
                    this.CFI = "";
                    this.Group = "";
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                        raise_evtEventLog(2, "clsNolWrapper::clsNolTicker::clsNolTicker: " + myex.ToString());
                }
            }
        }

        /// <summary>
        /// A typed wrapper over CollectionBase. fAdd returns the index that IList.Add assigns, and
        /// the indexer casts each stored item back to clsNolTicker. IndexerName sets the indexer's
        /// property name to pItem instead of the default Item. The other collection classes below
        /// follow the same pattern.
        /// </summary>
        public class clsNolTickerCollection : CollectionBase
        {
            public clsNolTickerCollection()
            {
            }

            public int fAdd(clsNolWrapper.clsNolTicker t)
            {
                return this.List.Add(t);
            }

            [IndexerName("pItem")]
            public clsNolWrapper.clsNolTicker this[int intIndex]
            {
                get
                {
                    return (clsNolWrapper.clsNolTicker)this.List[intIndex];
                }
            }
        }

        /// <summary>
        /// Size is kept separately from TickersList.Count. fTickersListUTM sets it to the native
        /// count only after its loop has finished, so a failure partway leaves Size at 0 while the
        /// list still holds the tickers already added.
        /// </summary>
        public class clsNolTickers
        {

            public clsNolWrapper.clsNolTickerCollection TickersList;

            public int Size;

            public clsNolTickers()
            {
                try
                {
                    this.TickersList = new clsNolWrapper.clsNolTickerCollection();
                    this.Size = 0;
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                        raise_evtEventLog(2, "clsNolWrapper::clsNolTickers::clsNolTickers: " + myex.ToString());
                }
            }
        }

        /// <summary>
        /// One row of the offers table. All five fields are zero until something fills them.
        /// </summary>
        public class clsNolBidAskTbl
        {
            public int Depth;

            public int Side;

            public double Price;

            public int Size;

            public int Amount;


            public clsNolBidAskTbl()
            {
                try
                {
                    this.Depth = 0;
                    this.Side = 0;
                    this.Price = 0;
                    this.Size = 0;
                    this.Amount = 0;
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                        raise_evtEventLog(2, "clsNolWrapper::clsNolBidAskTbl::clsNolBidAskTbl: " + myex.ToString());
                }
            }
        }

        public class clsOffersCollection : CollectionBase
        {
            public clsOffersCollection()
            {
            }

            public int fAdd(clsNolWrapper.clsNolBidAskTbl t)
            {
                return this.List.Add(t);
            }

            [IndexerName("pItem")]
            public clsNolWrapper.clsNolBidAskTbl this[int intIndex]
            {
                get
                {
                    return (clsNolWrapper.clsNolBidAskTbl)this.List[intIndex];
                }
            }
        }

        /// <summary>
        /// Offersize is a separate field, not derived from OffersCollection.Count, so whoever fills
        /// the collection must also set it.
        /// </summary>
        public class clsNolOffers
        {

            public int Offersize;

            public clsNolWrapper.clsOffersCollection OffersCollection;

            public clsNolOffers()
            {
                try
                {
                    this.Offersize = 0;
                    this.OffersCollection = new clsNolWrapper.clsOffersCollection();
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::clsNolOffers::clsNolOffers: " + myex.ToString());
                }
            }
        }

        /// <summary>
        /// Payload of evtQuotesOnline. The constructor creates ticker and Offers, so neither is
        /// null on a newly constructed object.
        /// </summary>
        public class clsRecentInfo
        {

            public int BitMask;

            public clsNolWrapper.clsNolTicker ticker;

            public double ValoLT;

            public int VoLT;

            public string ToLT;

            public double Open;

            public double High;

            public double Low;

            public double Close;

            public double Bid;

            public double Ask;

            public int BidSize;

            public int AskSize;

            public int TotalVolume;

            public double TotalValue;

            public int OpenInterest;

            public string Phase;

            public string Status;

            public int BidAmount;

            public int AskAmount;

            public double OpenValue;

            public double CloseValue;

            public double ReferPrice;

            public clsNolWrapper.clsNolOffers Offers;

            public int Error;

            public clsRecentInfo()
            {
                try
                {
                    this.BitMask = 0;
                    this.ticker = new clsNolWrapper.clsNolTicker();
                    this.ValoLT = 0;
                    this.VoLT = 0;
                    this.ToLT = "";
                    this.Open = 0;
                    this.High = 0;
                    this.Low = 0;
                    this.Close = 0;
                    this.Bid = 0;
                    this.Ask = 0;
                    this.BidSize = 0;
                    this.AskSize = 0;
                    this.TotalVolume = 0;
                    this.TotalValue = 0;
                    this.OpenInterest = 0;
                    this.Phase = "";
                    this.Status = "";
                    this.BidAmount = 0;
                    this.AskAmount = 0;
                    this.OpenValue = 0;
                    this.CloseValue = 0;
                    this.ReferPrice = 0;
                    this.Offers = new clsNolWrapper.clsNolOffers();
                    this.Error = 0;
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::clsRecentInfo::clsRecentInfo: " + myex.ToString());
                }
            }
        }

        /// <summary>
        /// Filled by fOrderReportUTM. ExecTyp, Stat and BizRejRsn are not set in the constructor
        /// and so start at the sbyte default of 0. BitMask is a long here, matching the 8-byte read
        /// at offset 0.
        /// </summary>
        public class clsOrderReport
        {
            public long BitMask;

            public int ID;

            public string OrdID;

            public string OrdID2;

            public string StatReqID;

            public string ExecID;

            public sbyte ExecTyp;

            public sbyte Stat;

            public int RejRsn;

            public string Acct;

            public clsNolWrapper.clsNolTicker ticker;

            public string Side;

            public int Qty;

            public string OrdTyp;

            public float Px;

            public float StopPx;

            public string Ccy;

            public string TmInForce;

            public string ExpireDt;

            public float LastPx;

            public int LastQty;

            public int LeavesQty;

            public int CumQty;

            public string TxnTm;

            public float Comm;

            public float NetMny;

            public int MinQty;

            public int DisplayQty;

            public float TrgrPx;

            public string DefPayTyp;

            public sbyte BizRejRsn;

            public string Txt;

            public string ExpireTm;


            public clsOrderReport()
            {
                try
                {
                    this.BitMask = 0;
                    this.ID = 0;
                    this.OrdID = "";
                    this.OrdID2 = "";
                    this.StatReqID = "";
                    this.ExecID = "";
                    this.RejRsn = 0;
                    this.Acct = "";
                    this.ticker = new clsNolWrapper.clsNolTicker();
                    this.Side = "";
                    this.Qty = 0;
                    this.OrdTyp = "";
                    this.Px = 0;
                    this.StopPx = 0;
                    this.Ccy = "";
                    this.TmInForce = "";
                    this.ExpireDt = "";
                    this.LastPx = 0;
                    this.LastQty = 0;
                    this.LeavesQty = 0;
                    this.CumQty = 0;
                    this.TxnTm = "";
                    this.Comm = 0;
                    this.NetMny = 0;
                    this.MinQty = 0;
                    this.DisplayQty = 0;
                    this.TrgrPx = 0;
                    this.DefPayTyp = "";
                    this.Txt = "";
                    this.ExpireTm = "";
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::clsOrderReport::clsOrderReport: " + myex.ToString());
                }
            }
        }

        /// <summary>
        /// Carries the order fields of clsOrderReport plus OrigID and SessionDt. Its BitMask is an
        /// int, unlike the long in clsOrderReport.
        /// </summary>
        public class clsOrderRequest
        {
            public int BitMask;

            public string OrigID;

            public string OrdID;

            public string OrdID2;

            public string Acct;

            public int MinQty;

            public int DisplayQty;

            public clsNolWrapper.clsNolTicker ticker;

            public string Side;

            public int Qty;

            public string OrdTyp;

            public float Px;

            public float StopPx;

            public string Ccy;

            public string TmInForce;

            public string ExpireDt;

            public float TrgrPx;

            public string DefPayTyp;

            public string SessionDt;

            public string ExpireTm;


            public clsOrderRequest()
            {
                try
                {
                    this.BitMask = 0;
                    this.OrigID = "";
                    this.OrdID = "";
                    this.OrdID2 = "";
                    this.Acct = "";
                    this.MinQty = 0;
                    this.DisplayQty = 0;
                    this.ticker = new clsNolWrapper.clsNolTicker();
                    this.Side = "";
                    this.Qty = 0;
                    this.OrdTyp = "";
                    this.Px = 0;
                    this.StopPx = 0;
                    this.Ccy = "";
                    this.TmInForce = "";
                    this.ExpireDt = "";
                    this.TrgrPx = 0;
                    this.DefPayTyp = "";
                    this.SessionDt = "";
                    this.ExpireTm = "";
                }
                catch (Exception myex)
                {
                    if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::clsOrderRequest::clsOrderRequest: " + myex.ToString());
                }
            }
        }

        /// <summary>
        /// A name and value pair, both stored as strings and starting empty.
        /// </summary>
        public class clsFund
        {
            public string name;

            public string value;

            public clsFund()
            {
                this.name = "";
                this.value = "";
            }
        }

        /// <summary>
        /// The ticker object is created up front, so a new position never has a null ticker.
        /// </summary>
        public class clsPos
        {

            public clsNolWrapper.clsNolTicker ticker;

            public int acc110;

            public int acc120;

            public clsPos()
            {
                this.ticker = new clsNolWrapper.clsNolTicker();
                this.acc110 = 0;
                this.acc120 = 0;
            }
        }

        public class clsFundCollection : CollectionBase
        {
            public clsFundCollection()
            {
            }

            public int fAdd(clsNolWrapper.clsFund t)
            {
                return this.List.Add(t);
            }

            [IndexerName("pItem")]
            public clsNolWrapper.clsFund this[int intIndex]
            {
                get
                {
                    return (clsNolWrapper.clsFund)this.List[intIndex];
                }
            }
        }

        public class clsPosCollection : CollectionBase
        {
            public clsPosCollection()
            {
            }

            public int fAdd(clsNolWrapper.clsPos t)
            {
                return this.List.Add(t);
            }

            [IndexerName("pItem")]
            public clsNolWrapper.clsPos this[int intIndex]
            {
                get
                {
                    return (clsNolWrapper.clsPos)this.List[intIndex];
                }
            }
        }

        /// <summary>
        /// sizefund and sizepos are kept separately from ptrFund.Count and ptrPos.Count, and start
        /// at 0. Whoever fills the collections must also update them.
        /// </summary>
        public class clsStatement
        {
            public string name;

            public string ike;

            public string type;

            public clsNolWrapper.clsFundCollection ptrFund;

            public int sizefund;

            public clsNolWrapper.clsPosCollection ptrPos;

            public int sizepos;


            public clsStatement()
            {
                this.name = "";
                this.type = "";
                this.ike = "";
                this.ptrFund = new clsNolWrapper.clsFundCollection();
                this.sizefund = 0;
                this.ptrPos = new clsNolWrapper.clsPosCollection();
                this.sizepos = 0;
            }
        }
        public class clsStatementCollection : CollectionBase
        {
            public clsStatementCollection()
            {
            }

            public int fAdd(clsNolWrapper.clsStatement t)
            {
                return this.List.Add(t);
            }

            [IndexerName("pItem")]
            public clsNolWrapper.clsStatement this[int intIndex]
            {
                get
                {
                    return (clsNolWrapper.clsStatement)this.List[intIndex];
                }
            }
        }

        #endregion

        /// <summary>
        /// Static, so the flag and initStatus are shared by every instance of the wrapper.
        /// </summary>
        static bool accLoad = false;
        static int initStatus = INIT_STATUS_DEFAULT;
        /// <summary>
        /// Calls the native shutdown, then clears both static flags so that the next fAddToFilter
        /// registers the online callback again. If Shutdown throws, the flags keep their previous
        /// values. Only the exception message is logged, and it is logged whether or not debug mode
        /// is set.
        /// </summary>
        public void fDisconnect()
        {
            try
            {
                NativeMethods.Shutdown();

                blnSetOnlineCallback = false;
                blnOnline = false;
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, myerr.Message);
            }
        }

        /// <summary>
        /// Returns the static flag, so every instance reports the same state. fDisconnect sets it
        /// to false.
        /// </summary>
        public bool fIsOnline()
        {
            return blnOnline;
        }

        static bool blnOnline = false;
        static bool blnSetOnlineCallback = false;
        public unsafe int fAddToFilter(string strTickers, bool blnTickerIsName)
        {
            // Returns -1 when an exception is caught. Otherwise it returns whatever
            // NativeMethods.AddToFilter reports.
            int result = -1;
            try
            {
                // The online callback is registered lazily, before the first filter call. If
                // fSetOnlineCallback returns false the flag stays false, and registration is tried
                // again on the next call.
                if (!blnSetOnlineCallback)
                {
                    blnSetOnlineCallback = fSetOnlineCallback();
                }
                // The ANSI buffer is freed as soon as AddToFilter returns. The native side must
                // therefore copy the string if it needs it after the call.
                sbyte* szTickers = fStringToChar(strTickers);
                result = NativeMethods.AddToFilter(szTickers, blnTickerIsName);
                Marshal.FreeHGlobal((IntPtr)szTickers);
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fAddToFilter: " + myerr.ToString());
            }
            return result;
        }

        /// <summary>
        /// Returns -1 when an exception is caught, otherwise the value from RemFromFilter. Unlike
        /// fAddToFilter, it does not register the online callback.
        /// </summary>
        public unsafe int fRemoveFromFilter(string strTickers, bool blnTickerIsName)
        {
            int result = -1;

            try
            {
                sbyte* szTickers = fStringToChar(strTickers);
                result = NativeMethods.RemFromFilter(szTickers, blnTickerIsName);
                Marshal.FreeHGlobal((IntPtr)szTickers);
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fRemoveFromFilter: " + myerr.ToString());
            }


            return result;
        }

        /// <summary>
        /// Returns -1 when an exception is caught, otherwise the value from ClearFilter.
        /// </summary>
        public int fRemoveFromFilterAll()
        {
            int result = -1;

            try
            {
                result = NativeMethods.ClearFilter();
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fRemoveFromFilterAll: " + myerr.ToString());
            }

            return result;
        }


        /// <summary>
        /// On an exception this returns 0, not the -1 used by the filter methods. The message is
        /// logged whether or not debug mode is set.
        /// </summary>
        public int fSetTradingSess(bool isTradingSess)
        {
            int result = 0;
            try
            {
                result = NativeMethods.SetTradingSess(isTradingSess);
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fSetTradingSess: " + myerr.Message);
            }
            return result;
        }


        /// <summary>
        /// Reads each field of the native report at a fixed byte offset, so every offset must match
        /// the native layout exactly. Strings are read up to their first zero byte, so each string
        /// field must be terminated within its own slot. For example, OrdID starts at 12 and OrdID2
        /// at 27, leaving OrdID 15 bytes. If a read throws, the fields not yet read keep their
        /// constructor defaults.
        /// </summary>
        private static unsafe void fOrderReportUTM(NOL3Client._NolOrderReport_* report, clsOrderReport pOrder)
        {
            IntPtr order = (IntPtr)report;
            try
            {
                // BitMask takes the first 8 bytes, so ID starts at offset 8.
                pOrder.BitMask = Marshal.ReadInt64(order);
                pOrder.ID = Marshal.ReadInt32(order, 8);
                pOrder.OrdID = Marshal.PtrToStringAnsi(order + 12);
                pOrder.OrdID2 = Marshal.PtrToStringAnsi(order + 27);
                pOrder.StatReqID = Marshal.PtrToStringAnsi(order + 42);
                pOrder.ExecID = Marshal.PtrToStringAnsi(order + 57);
                pOrder.ExecTyp = (sbyte)Marshal.ReadByte(order, 72);
                pOrder.Stat = (sbyte)Marshal.ReadByte(order, 73);
                // Bytes 74 and 75 are skipped, so RejRsn is read as an Int32 at offset 76.
                pOrder.RejRsn = Marshal.ReadInt32(order, 76);
                pOrder.Acct = Marshal.PtrToStringAnsi(order + 80);
                pOrder.ticker.Isin = Marshal.PtrToStringAnsi(order + 100);
                pOrder.ticker.Name = Marshal.PtrToStringAnsi(order + 113);
                pOrder.ticker.MarketCode = Marshal.PtrToStringAnsi(order + 134);
                pOrder.Side = Marshal.PtrToStringAnsi(order + 152);
                pOrder.Qty = Marshal.ReadInt32(order, 156);
                pOrder.OrdTyp = Marshal.PtrToStringAnsi(order + 160);
                // PtrToStructure with typeof(float) reads 4 bytes as a single-precision value.
                // Each float field therefore occupies 4 bytes, as the next offset shows: StopPx at
                // 168 follows Px at 164.
                pOrder.Px = (float)Marshal.PtrToStructure(order + 164, typeof(float));
                pOrder.StopPx = (float)Marshal.PtrToStructure(order + 168, typeof(float));
                pOrder.Ccy = Marshal.PtrToStringAnsi(order + 172);
                pOrder.TmInForce = Marshal.PtrToStringAnsi(order + 178);
                pOrder.ExpireDt = Marshal.PtrToStringAnsi(order + 180);
                pOrder.LastPx = (float)Marshal.PtrToStructure(order + 192, typeof(float));
                pOrder.LastQty = Marshal.ReadInt32(order, 196);
                pOrder.LeavesQty = Marshal.ReadInt32(order, 200);
                pOrder.CumQty = Marshal.ReadInt32(order, 204);
                pOrder.TxnTm = Marshal.PtrToStringAnsi(order + 208);
                pOrder.Comm = (float)Marshal.PtrToStructure(order + 228, typeof(float));
                pOrder.NetMny = (float)Marshal.PtrToStructure(order + 232, typeof(float));
                pOrder.MinQty = Marshal.ReadInt32(order, 236);
                pOrder.DisplayQty = Marshal.ReadInt32(order, 240);
                pOrder.TrgrPx = (float)Marshal.PtrToStructure(order + 244, typeof(float));
                pOrder.DefPayTyp = Marshal.PtrToStringAnsi(order + 248);
                // DefPayTyp starts at 248 and BizRejRsn at 250, so the DefPayTyp string fits in 2
                // bytes: one character plus its terminator. Txt then runs from 251 up to ExpireTm
                // at 411, which is 160 bytes.
                pOrder.BizRejRsn = (sbyte)Marshal.ReadByte(order, 250);
                pOrder.Txt = Marshal.PtrToStringAnsi(order + 251);
                pOrder.ExpireTm = Marshal.PtrToStringAnsi(order + 411);
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fOrderReportUTM: " + myerr.ToString());
            }
        }

        /// <summary>
        /// The native list is a pointer to the array at offset 0 followed by an Int32 count at
        /// offset IntPtr.Size. The pointer is read at the process's own pointer size.
        /// </summary>
        private static unsafe clsNolWrapper.clsNolTickers fTickersListUTM(NOL3Client._NolTickers_* tickersList)
        {
            // Each array element is 52 bytes. Within an element, Isin is at 0, Name at 13,
            // MarketCode at 34, CFI at 37 and Group at 44. For example, index 2 gives an offset of
            // 104, so its Name is read at the array base plus 117. The count and the array pointer
            // are re-read from native memory for every iteration and every field.
            IntPtr NolTickers = (IntPtr)tickersList;
            clsNolWrapper.clsNolTickers tickers = new clsNolWrapper.clsNolTickers();
            try
            {
                int index = 0;
                while (index < Marshal.ReadInt32(NolTickers, IntPtr.Size))
                {
                    clsNolWrapper.clsNolTicker ticker = new clsNolWrapper.clsNolTicker();
                    int offset = index * 52;
                    ticker.Isin = Marshal.PtrToStringAnsi(new IntPtr(offset + Marshal.ReadIntPtr(NolTickers).ToInt64()));
                    ticker.Name = Marshal.PtrToStringAnsi(new IntPtr(Marshal.ReadIntPtr(NolTickers).ToInt64() + offset + 13));
                    ticker.MarketCode = Marshal.PtrToStringAnsi(new IntPtr(Marshal.ReadIntPtr(NolTickers).ToInt64() + offset + 34));
                    ticker.CFI = Marshal.PtrToStringAnsi(new IntPtr(Marshal.ReadIntPtr(NolTickers).ToInt64() + offset + 37));
                    ticker.Group = Marshal.PtrToStringAnsi(new IntPtr(Marshal.ReadIntPtr(NolTickers).ToInt64() + offset + 44));
                    tickers.TickersList.fAdd(ticker);
                    index = index + 1;
                }
                tickers.Size = Marshal.ReadInt32(NolTickers, IntPtr.Size);
            }
            catch (Exception myerr)
            {
                if (IsDebugMode)
                    raise_evtEventLog(2, "clsNolWrapper::fTickersListUTM: " + myerr.ToString());
            }
            // A clsNolTickers object is returned even when reading failed. It may then hold a
            // partial list with Size still 0.
            return tickers;
        }

        #region IDisposable Members

        protected virtual void Dispose(bool disposing)
        {
        }

        /// <summary>
        /// Runs Dispose(true) and then suppresses finalization, so any finalizer a derived type
        /// adds will not run after an explicit Dispose.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }

}
