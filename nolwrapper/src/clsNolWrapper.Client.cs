/*
 * Bridges NOL3's native client library to managed code. The struct layouts mirror the native
 * records, the P/Invoke entry points call into the library, and the clsNolWrapper half turns
 * native records into managed objects. Account and quote callbacks arrive as pointers. They are
 * copied field by field into new managed objects and raised through the shared static events, and
 * any exception is logged instead of returning to native code. Calls in the other direction work
 * the opposite way: fConnect hands over the callback pointers, while fGetTickers and fNewOrder
 * fill zeroed structs, call the library and copy its answers back.
 */
using System;
using System.Runtime.InteropServices;


namespace nol_wrapper
{
    /// <summary>
    /// The structures of NOL3's native client library whose pointers clsNolWrapper takes. Strings
    /// are zero-terminated char arrays inside the structures; the layout is C's natural one.
    /// </summary>
    public static unsafe class NOL3Client
    {
        /// <summary>
        /// Every field is a byte array, so there is no padding: the struct is 13+21+3+7+8 = 52
        /// bytes. fTickersListUTM relies on that 52-byte stride and on these member offsets.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolTicker_
        {
            /// <summary>
            /// Thirteen bytes hold a twelve-character ISIN plus its terminating zero.
            /// </summary>
            public fixed sbyte Isin[13];
            public fixed sbyte Name[21];
            public fixed sbyte MarketCode[3];
            public fixed sbyte CFI[7];
            public fixed sbyte Group[8];
        }

        /// <summary>
        /// On a 64-bit process the count sits at offset 8, right after the pointer, which is where
        /// fTickersListUTM reads it through IntPtr.Size.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolTickers_
        {
            public _NolTicker_* ptrtcks;
            public int size;
        }

        /// <summary>
        /// The double is aligned to 8, so price sits at offset 8, size at 16 and amount at 20. Each
        /// entry takes 24 bytes as ptrtbl[i] steps through the table.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolBidAskTbl_
        {
            public int depth;
            public int side;
            public double price;
            public int size;
            public int amount;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct _NolOffers_
        {
            public _NolBidAskTbl_* ptrtbl;
            public int size;
        }

        /// <summary>
        /// The int BitMask is followed by the 52-byte ticker embedded by value at offset 4, which
        /// puts ValoLT exactly at offset 56.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolRecentInfo_
        {
            public int BitMask;
            public _NolTicker_ ticker;
            public double ValoLT;
            public int VoLT;
            public fixed sbyte ToLT[9];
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
            public fixed sbyte Phase[2];
            public fixed sbyte Status[2];
            public int BidAmount;
            public int AskAmount;
            public double OpenValue;
            public double CloseValue;
            public double ReferPrice;
            /// <summary>
            /// An embedded pointer-and-count pair; fOnlineCallback copies exactly size entries from
            /// ptrtbl.
            /// </summary>
            public _NolOffers_ offers;
            public int Error;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct _NolFund_
        {
            public fixed sbyte name[30];
            public fixed sbyte value[30];
        }

        /// <summary>
        /// Sixty bytes: the 52-byte ticker followed by two ints.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolPos_
        {
            public _NolTicker_ ticker;
            public int acc110;
            public int acc120;
        }

        /// <summary>
        /// The 24 bytes of char arrays put ptrfund at offset 24 for either pointer size. After
        /// padding, ptrpos lands at 40 on a 64-bit process and at 32 on a 32-bit one.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolStatement_
        {
            public fixed sbyte name[20];
            public fixed sbyte ike[2];
            public fixed sbyte type[2];
            public _NolFund_* ptrfund;
            public int sizefund;
            public _NolPos_* ptrpos;
            public int sizepos;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct _NolAggrStatement_
        {
            /// <summary>
            /// Points to size consecutive statements, which fAccountCallback walks with pointer
            /// arithmetic.
            /// </summary>
            public _NolStatement_* ptrstate;
            public int size;
        }

        /// <summary>
        /// fOrderReportUTM reads this structure by byte offsets; the arrays' sizes keep those
        /// offsets (OrdID at 12, RejRsn at 76, Qty at 156, TxnTm at 208, Txt at 251).
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolOrderReport_
        {
            public long BitMask;
            public int ID;
            public fixed sbyte OrdID[15];
            public fixed sbyte OrdID2[15];
            public fixed sbyte StatReqID[15];
            public fixed sbyte ExecID[15];
            public sbyte ExecTyp;
            public sbyte Stat;
            public int RejRsn;
            public fixed sbyte Acct[20];
            public fixed sbyte Isin[13];
            public fixed sbyte Name[21];
            public fixed sbyte MarketCode[18];
            public fixed sbyte Side[2];
            public int Qty;
            public fixed sbyte OrdTyp[2];
            public float Px;
            public float StopPx;
            public fixed sbyte Ccy[6];
            public fixed sbyte TmInForce[2];
            public fixed sbyte ExpireDt[9];
            public float LastPx;
            public int LastQty;
            public int LeavesQty;
            public int CumQty;
            public fixed sbyte TxnTm[20];
            public float Comm;
            public float NetMny;
            public int MinQty;
            public int DisplayQty;
            public float TrgrPx;
            public fixed sbyte DefPayTyp[2];
            public sbyte BizRejRsn;
            /// <summary>
            /// Txt spans bytes 251 to 410, so ExpireTm starts at 411, where fOrderReportUTM reads
            /// it.
            /// </summary>
            public fixed sbyte Txt[160];
            public fixed sbyte ExpireTm[9];
        }

        /// <summary>
        /// Unlike the report, the request is never read back by byte offset. fNewOrder writes it
        /// through these fields, so this declaration alone fixes its layout.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct _NolOrderRequest_
        {
            public int BitMask;
            public fixed sbyte OrigID[15];
            public fixed sbyte OrdID[15];
            public fixed sbyte OrdID2[15];
            public fixed sbyte Acct[20];
            public int MinQty;
            public int DisplayQty;
            public _NolTicker_ ticker;
            public fixed sbyte Side[2];
            public int Qty;
            public fixed sbyte OrdTyp[2];
            public float Px;
            public float StopPx;
            public fixed sbyte Ccy[6];
            public fixed sbyte TmInForce[2];
            public fixed sbyte ExpireDt[9];
            public float TrgrPx;
            public fixed sbyte DefPayTyp[2];
            public fixed sbyte SessionDt[9];
            public fixed sbyte ExpireTm[9];
        }
    }

    /// <summary>
    /// P/Invoke declarations of NOL3's native client library (libnol3client.so).
    /// </summary>
    internal static unsafe class NativeMethods
    {
        /// <summary>
        /// The bare name lets the runtime add the platform's prefix and suffix when probing for the
        /// library.
        /// </summary>
        private const string Lib = "nol3client";

        /// <summary>
        /// Returns the status that fConnect stores. The four pointers must come from delegates kept
        /// alive for as long as the library may call them.
        /// </summary>
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int Initialize(IntPtr accountCallback, IntPtr outlookCallback, IntPtr orderCallback, IntPtr statusCallback);

        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern void Shutdown();

        /// <summary>
        /// fSetOnlineCallback treats a return of 0 as accepted.
        /// </summary>
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int SetOnlineCallback(IntPtr onlineCallback);

        /// <summary>
        /// tickers is a zero-terminated ANSI string from fStringToChar. A bool parameter is
        /// marshalled by default as a four-byte Win32 BOOL.
        /// </summary>
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int AddToFilter(sbyte* tickers, bool tickerIsName);

        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int RemFromFilter(sbyte* tickers, bool tickerIsName);

        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int ClearFilter();

        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int SetTradingSess(bool isTradingSess);

        /// <summary>
        /// filter is null when fGetTickers gets no filter object. The library writes an array
        /// pointer and a count into tickers.
        /// </summary>
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int GetTickers(int typeOfList, NOL3Client._NolTicker_* filter, NOL3Client._NolTickers_* tickers);

        /// <summary>
        /// orderType is the enuOrderType number: 0 new, 1 modify, 2 delete, 3 status.
        /// </summary>
        [DllImport(Lib, CallingConvention = CallingConvention.Cdecl)]
        public static extern int NewOrder(NOL3Client._NolOrderRequest_* request, NOL3Client._NolOrderReport_* report, int orderType);
    }

    public partial class clsNolWrapper
    {
        /// <summary>
        /// Bits of clsOrderReport.BitMask: the report's fields numbered from ID = bit 0 in
        /// declaration order, the ticker's Isin, Name and MarketCode taking one bit each.
        /// </summary>
        public enum eOrderReportMask : long
        {
            /// <summary>
            /// ID takes bit 0, so OrdID is bit 1 and OrdID2 bit 2.
            /// </summary>
            ORDER_ID = 1L << 1,
            CLORDER_ID = 1L << 2,
            EXEC_TYPE = 1L << 5,
            STATUS = 1L << 6,
            ACCOUNT = 1L << 8,
            /// <summary>
            /// Counting gives Isin bit 9: ID 0, the four identifiers 1 to 4, ExecTyp 5, Stat 6,
            /// RejRsn 7, Acct 8.
            /// </summary>
            ISIN = 1L << 9,
            SECNAME = 1L << 10,
            SIDE = 1L << 12,
            QTY = 1L << 13,
            ORDER_TYPE = 1L << 14,
            PRICE = 1L << 15,
            STOP_PX = 1L << 16,
            VALID_TYPE = 1L << 18,
            INSERT_DT = 1L << 19,
            LVS_QTY = 1L << 22,
            INSERT_TM = 1L << 24,
            MIN_QTY = 1L << 27,
            DISPLAY_QTY = 1L << 28,
            TRGR_PX = 1L << 29,
            /// <summary>
            /// ExpireTm is the 34th counted field, bit 33, which is beyond an int's 32 bits; the
            /// enum and clsOrderReport.BitMask are therefore long.
            /// </summary>
            EXPIRE_TM = 1L << 33,
        }

        /// <summary>
        /// Each field goes through the sbyte* string constructor, which reads up to the first zero
        /// byte, so every array needs its terminator within bounds.
        /// </summary>
        private static unsafe clsNolTicker fTickerUTM(NOL3Client._NolTicker_* t)
        {
            clsNolTicker ticker = new clsNolTicker();
            ticker.Isin = new string(t->Isin);
            ticker.Name = new string(t->Name);
            ticker.MarketCode = new string(t->MarketCode);
            ticker.CFI = new string(t->CFI);
            ticker.Group = new string(t->Group);
            return ticker;
        }

        /// <summary>
        /// Each account's statement becomes one clsStatement; the collection goes to evtStatement.
        /// </summary>
        private static unsafe void fAccountCallback(NOL3Client._NolAggrStatement_* state)
        {
            // The whole conversion sits in one try. An exception on any statement means no
            // evtStatement is raised for that callback, and the error is logged at level 2
            // instead.
            try
            {
                clsStatementCollection statements = new clsStatementCollection();
                for (int i = 0; i < state->size; i++)
                {
                    // Pointer arithmetic steps by sizeof(_NolStatement_), so the native array has
                    // to match the declared layout.
                    NOL3Client._NolStatement_* s = state->ptrstate + i;
                    clsStatement statement = new clsStatement();
                    statement.name = new string(s->name);
                    statement.ike = new string(s->ike);
                    statement.type = new string(s->type);
                    for (int j = 0; j < s->sizefund; j++)
                    {
                        clsFund fund = new clsFund();
                        fund.name = new string(s->ptrfund[j].name);
                        fund.value = new string(s->ptrfund[j].value);
                        statement.ptrFund.fAdd(fund);
                    }
                    // Repeats the native count; after a complete loop it equals ptrFund.Count.
                    statement.sizefund = s->sizefund;
                    for (int j = 0; j < s->sizepos; j++)
                    {
                        clsPos pos = new clsPos();
                        // The address points into the native position array, so fTickerUTM copies
                        // the ticker straight from native memory.
                        pos.ticker = fTickerUTM(&s->ptrpos[j].ticker);
                        pos.acc110 = s->ptrpos[j].acc110;
                        pos.acc120 = s->ptrpos[j].acc120;
                        statement.ptrPos.fAdd(pos);
                    }
                    statement.sizepos = s->sizepos;
                    statements.fAdd(statement);
                }
                // Raised once per callback, with a new collection, after every statement has been
                // converted.
                raise_evtStatement(statements);
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fAccountCallback: " + myerr.ToString());
            }
        }

        /// <summary>
        /// Copies one quote record into a new clsRecentInfo and raises evtQuotesOnline. Like the
        /// account callback, it logs exceptions rather than letting them reach the library.
        /// </summary>
        private static unsafe void fOnlineCallback(NOL3Client._NolRecentInfo_* info)
        {
            try
            {
                clsRecentInfo recent = new clsRecentInfo();
                recent.BitMask = info->BitMask;
                recent.ticker = fTickerUTM(&info->ticker);
                recent.ValoLT = info->ValoLT;
                recent.VoLT = info->VoLT;
                recent.ToLT = new string(info->ToLT);
                recent.Open = info->Open;
                recent.High = info->High;
                recent.Low = info->Low;
                recent.Close = info->Close;
                recent.Bid = info->Bid;
                recent.Ask = info->Ask;
                recent.BidSize = info->BidSize;
                recent.AskSize = info->AskSize;
                recent.TotalVolume = info->TotalVolume;
                recent.TotalValue = info->TotalValue;
                recent.OpenInterest = info->OpenInterest;
                recent.Phase = new string(info->Phase);
                recent.Status = new string(info->Status);
                recent.BidAmount = info->BidAmount;
                recent.AskAmount = info->AskAmount;
                recent.OpenValue = info->OpenValue;
                recent.CloseValue = info->CloseValue;
                recent.ReferPrice = info->ReferPrice;
                // For a size of 3, entries 0 to 2 are read at 24-byte steps from ptrtbl; a size of
                // 0 or less adds nothing.
                for (int i = 0; i < info->offers.size; i++)
                {
                    clsNolBidAskTbl offer = new clsNolBidAskTbl();
                    offer.Depth = info->offers.ptrtbl[i].depth;
                    offer.Side = info->offers.ptrtbl[i].side;
                    offer.Price = info->offers.ptrtbl[i].price;
                    offer.Size = info->offers.ptrtbl[i].size;
                    offer.Amount = info->offers.ptrtbl[i].amount;
                    recent.Offers.OffersCollection.fAdd(offer);
                }
                // Offersize takes the native count rather than the collection's count.
                recent.Offers.Offersize = info->offers.size;
                recent.Error = info->Error;
                raise_evtQuotesOnline(recent);
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fOnlineCallback: " + myerr.ToString());
            }
        }

        /// <summary>
        /// Hands the online callback to the library; true when it took it.
        /// </summary>
        private bool fSetOnlineCallback()
        {
            try
            {
                // The delegate is created once and kept in the instance field. Later calls reuse
                // the same pointer, and the garbage collector keeps the delegate alive.
                if (onlineCallback == null)
                {
                    unsafe { onlineCallback = new GetOnlineCallbackDelegate(fOnlineCallback); }
                    onlineCallbackPtr = Marshal.GetFunctionPointerForDelegate(onlineCallback);
                }
                return NativeMethods.SetOnlineCallback(onlineCallbackPtr) == 0;
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fSetOnlineCallback: " + myerr.Message);
                return false;
            }
        }

        /// <summary>
        /// Connects with the account, outlook, order and status callbacks. The status also comes
        /// through evtConnectionStatus; negative values are errors (INIT_STATUS_*).
        /// </summary>
        public int fConnect()
        {
            try
            {
                // Passes the pointers the constructor made; if the constructor stopped part way,
                // the later ones are still zero.
                initStatus = NativeMethods.Initialize(accountCallbackPtr, outlookCallbackPtr, orderCallbackPtr, statusCallbackPtr);
                // Any non-negative status counts as online: 0, 5 and 20 all set blnOnline, while
                // -4 or -75 clear it. accLoad follows the same result.
                blnOnline = initStatus >= INIT_STATUS_OK;
                accLoad = blnOnline;
            }
            catch (Exception myerr)
            {
                // After an exception the shared status is reset to -1, so the caller gets that
                // rather than a status from an earlier connection.
                initStatus = INIT_STATUS_DEFAULT;
                blnOnline = false;
                raise_evtEventLog(2, "clsNolWrapper::fConnect: " + myerr.Message);
            }
            return initStatus;
        }

        /// <summary>
        /// Fills tickers with the whole catalogue (All) or with the entries whose field, chosen by
        /// typeOfList, matches the filter's. Returns the library's status (STATUS_TICKER_*).
        /// </summary>
        public unsafe int fGetTickers(clsNolTickers tickers, enuTypeOfList typeOfList, clsNolTicker filter)
        {
            // The caller gets this -34 only if an exception is thrown before GetTickers returns.
            // After the call, the library's value stands.
            int result = STATUS_TICKER_ERR;
            try
            {
                // A new struct is zero-filled. Fields left unset, or all of them when filter is
                // null, reach the library as empty C strings.
                NOL3Client._NolTicker_ nolFilter = new NOL3Client._NolTicker_();
                if (filter != null)
                {
                    // The ?? "" guards let a filter whose fields are null pass through the copy
                    // without throwing.
                    fStringToCharArray(nolFilter.Isin, filter.Isin ?? "");
                    fStringToCharArray(nolFilter.Name, filter.Name ?? "");
                    fStringToCharArray(nolFilter.MarketCode, filter.MarketCode ?? "");
                    fStringToCharArray(nolFilter.CFI, filter.CFI ?? "");
                    fStringToCharArray(nolFilter.Group, filter.Group ?? "");
                }
                NOL3Client._NolTickers_ list = new NOL3Client._NolTickers_();
                // Both structs are stack locals, so their addresses can be taken without pinning.
                result = NativeMethods.GetTickers((int)typeOfList, filter == null ? null : &nolFilter, &list);
                // The pointer and count that the library wrote into list are read back by offset
                // in fTickersListUTM.
                clsNolTickers read = fTickersListUTM(&list);
                // Entries are appended, so a reused tickers object keeps its earlier entries while
                // Size is overwritten with this call's count.
                foreach (clsNolTicker ticker in read.TickersList)
                {
                    tickers.TickersList.fAdd(ticker);
                }
                tickers.Size = read.Size;
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fGetTickers: " + myerr.Message);
            }
            return result;
        }

        /// <summary>
        /// Sends a new order, a change or a cancel, and fills report with the library's answer.
        /// Returns the library's code (clsErrors: 18 = submitted, negative = error).
        /// </summary>
        public unsafe int fNewOrder(clsOrderRequest request, clsOrderReport report, enuOrderType orderType)
        {
            // Stays -1 only when an exception is thrown before NewOrder returns.
            int result = -1;
            try
            {
                // Both structs start zero-filled, so each copied string is followed by the zero
                // already in the next byte, as long as it is shorter than its field.
                NOL3Client._NolOrderRequest_ req = new NOL3Client._NolOrderRequest_();
                NOL3Client._NolOrderReport_ rep = new NOL3Client._NolOrderReport_();
                req.BitMask = request.BitMask;
                // A character above U+00FF makes Convert.ToByte throw inside fStringToCharArray,
                // which catches it, so that field keeps only the characters before it.
                fStringToCharArray(req.OrigID, request.OrigID);
                fStringToCharArray(req.OrdID, request.OrdID);
                fStringToCharArray(req.OrdID2, request.OrdID2);
                fStringToCharArray(req.Acct, request.Acct);
                req.MinQty = request.MinQty;
                req.DisplayQty = request.DisplayQty;
                // Only the ticker's Isin and Name are copied; its MarketCode, CFI and Group reach
                // the library as zeros.
                fStringToCharArray(req.ticker.Isin, request.ticker.Isin);
                fStringToCharArray(req.ticker.Name, request.ticker.Name);
                fStringToCharArray(req.Side, request.Side);
                req.Qty = request.Qty;
                fStringToCharArray(req.OrdTyp, request.OrdTyp);
                req.Px = request.Px;
                req.StopPx = request.StopPx;
                fStringToCharArray(req.Ccy, request.Ccy);
                fStringToCharArray(req.TmInForce, request.TmInForce);
                fStringToCharArray(req.ExpireDt, request.ExpireDt);
                req.TrgrPx = request.TrgrPx;
                fStringToCharArray(req.DefPayTyp, request.DefPayTyp);
                fStringToCharArray(req.SessionDt, request.SessionDt);
                fStringToCharArray(req.ExpireTm, request.ExpireTm);
                // The library fills rep during this same call, alongside returning its code.
                result = NativeMethods.NewOrder(&req, &rep, (int)orderType);
                // The report is copied whatever result is, so report holds what the library left
                // in rep, with zeros where it wrote nothing.
                fOrderReportUTM(&rep, report);
            }
            catch (Exception myerr)
            {
                raise_evtEventLog(2, "clsNolWrapper::fNewOrder: " + myerr.Message);
            }
            return result;
        }
    }
}
