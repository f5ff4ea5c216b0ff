/*
 * Runs the nol_wrapper tests through one shared fixture. The fixture writes instrument, account
 * and quote files to a fresh temporary folder and points NOL3_STUB_DATA at it. It subscribes to
 * the wrapper's static events, then connects once. Tests read what the events queued, and they can
 * append quote lines to push new market data. The queues are never emptied, so every test picks
 * out its own items by name or order id instead of taking the first arrival.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using System.Threading;
using nol_wrapper;
using Xunit;

namespace nolwrapper.Tests
{
    /// <summary>
    /// Writes the stand-in's data files once, connects through the wrapper and collects what its
    /// static events deliver. The stand-in keeps its state for the whole process.
    /// </summary>
    public class Nol3Fixture : IDisposable
    {
        /// <summary>
        /// The "N" format gives 32 hex digits with no hyphens, so each run gets its own folder
        /// under the temp path.
        /// </summary>
        public readonly string DataPath = Path.Combine(Path.GetTempPath(), "nolwrapper.Tests", Guid.NewGuid().ToString("N"));
        public readonly clsNolWrapper Wrapper = new clsNolWrapper();
        public readonly ConcurrentQueue<clsNolWrapper.clsStatementCollection> Statements = new ConcurrentQueue<clsNolWrapper.clsStatementCollection>();
        public readonly ConcurrentQueue<clsNolWrapper.clsRecentInfo> Quotes = new ConcurrentQueue<clsNolWrapper.clsRecentInfo>();
        public readonly ConcurrentQueue<clsNolWrapper.clsOrderReport> Reports = new ConcurrentQueue<clsNolWrapper.clsOrderReport>();
        /// <summary>
        /// The connect result is stored rather than checked here, so a failed connect shows up as a
        /// failing test.
        /// </summary>
        public int ConnectResult;

        public Nol3Fixture()
        {
            Directory.CreateDirectory(DataPath);
            File.WriteAllLines(Path.Combine(DataPath, "instruments.txt"), new[] {
                "PLKGHM000017;KGHM;NM;ESVUFR;01",
                "PLPKO0000016;PKOBP;NM;ESVUFR;01",
                "PL0GF0016547;FW20H27;NM;FFICSX;F1" });
            File.WriteAllLines(Path.Combine(DataPath, "accounts.txt"), new[] {
                "A;00-22-000001;10000.00",
                "P;00-22-000001;PLKGHM000017;30;5" });
            File.WriteAllLines(Path.Combine(DataPath, "quotes.txt"), new[] {
                "KGHM;150.10;200;3;150.30;150;2;150.20;50;148.00;1200;180240;;5",
                "PKOBP;45.20;1000;7;45.25;800;5;;;;;;;" });
            // The data files and this variable are both in place before fConnect is called.
            Environment.SetEnvironmentVariable("NOL3_STUB_DATA", DataPath);
            // Handlers are added before connecting, so the statement sent during connect is
            // captured. They stay attached to the static events for the rest of the process.
            clsNolWrapper.evtStatement += s => Statements.Enqueue(s);
            clsNolWrapper.evtQuotesOnline += q => Quotes.Enqueue(q);
            clsNolWrapper.evtOrderReport += r => Reports.Enqueue(r);
            ConnectResult = Wrapper.fConnect();
        }

        public void AppendQuote(string line)
        {
            // Appends a line in the same layout as quotes.txt. Tests use this to change market
            // data while connected.
            File.AppendAllText(Path.Combine(DataPath, "quotes.txt"), line + "\n");
        }

        /// <summary>
        /// Polls every 20 ms for up to 10 seconds and returns the first queued item that matches.
        /// On timeout it returns default(T), which is null for these reference types, so callers
        /// assert NotNull.
        /// </summary>
        public static T WaitFor<T>(ConcurrentQueue<T> queue, Func<T, bool> match)
        {
            DateTime until = DateTime.Now.AddSeconds(10);
            while (DateTime.Now < until)
            {
                // Enumerating a ConcurrentQueue reads a snapshot, so events can keep arriving
                // while this runs.
                T found = queue.FirstOrDefault(match);
                if (found != null) return found;
                Thread.Sleep(20);
            }
            return default(T);
        }

        public void Dispose()
        {
            // Runs once, after every test in the class has finished.
            Wrapper.fDisconnect();
        }
    }

    /// <summary>
    /// xUnit creates one fixture for the whole class, so orders and subscriptions made by one test
    /// stay visible to the others.
    /// </summary>
    public class WrapperTests : IClassFixture<Nol3Fixture>
    {
        private readonly Nol3Fixture nol;

        public WrapperTests(Nol3Fixture fixture)
        {
            nol = fixture;
        }

        // Mask bits of clsOrdersFunctions.fSetOrderRequestBitMask
        private const int ACCT = 1 << 3, ISIN = 1 << 6, SIDE = 1 << 8, QTY = 1 << 9, ORDTYP = 1 << 10, PX = 1 << 11, CCY = 1 << 13, ORDID = 1 << 1;

        /// <summary>
        /// Fills in account, ISIN, side, quantity, type, limit price and currency, and sets the
        /// matching mask bit for each one.
        /// </summary>
        private static clsNolWrapper.clsOrderRequest Limit(string side, int qty, float px)
        {
            clsNolWrapper.clsOrderRequest request = new clsNolWrapper.clsOrderRequest();
            request.Acct = "00-22-000001";
            request.ticker.Isin = "PLKGHM000017";
            request.Side = side;
            request.Qty = qty;
            request.OrdTyp = "L";
            request.Px = px;
            request.Ccy = "PLN";
            request.BitMask = ACCT | ISIN | SIDE | QTY | ORDTYP | PX | CCY;
            return request;
        }

        /// <summary>
        /// Stat and ExecTyp are compared numerically with the char codes. A report must match the
        /// id, the status and the execution type together.
        /// </summary>
        private static bool Has(clsNolWrapper.clsOrderReport report, string ordId2, char stat, char execTyp)
        {
            return report.OrdID2 == ordId2 && report.Stat == stat && report.ExecTyp == execTyp;
        }

        [Fact]
        public void ConnectSendsTheAccountsStatement()
        {
            Assert.Equal(clsNolWrapper.INIT_STATUS_OK, nol.ConnectResult);
            Assert.True(nol.Wrapper.fIsOnline());
            // Any statement with at least one account counts, because this test may not be the
            // first to see the queue.
            clsNolWrapper.clsStatementCollection statements = Nol3Fixture.WaitFor(nol.Statements, s => s.Count > 0);
            Assert.NotNull(statements);
            clsNolWrapper.clsStatement statement = statements[0];
            Assert.Equal("00-22-000001", statement.name);
            Assert.Equal("CASH", statement.ptrFund[0].name);
            Assert.Equal("PLKGHM000017", statement.ptrPos[0].ticker.Isin);
            // acc120 comes from the last field of the position line in accounts.txt (…;30;5).
            Assert.Equal(5, statement.ptrPos[0].acc120);
        }

        [Fact]
        public void TickerListIsTheCatalogueOrTheFiltersMatches()
        {
            clsNolWrapper.clsNolTickers all = new clsNolWrapper.clsNolTickers();
            Assert.Equal(clsNolWrapper.STATUS_TICKER_OK, nol.Wrapper.fGetTickers(all, clsNolWrapper.enuTypeOfList.All, null));
            // This count and index 2 follow the three lines, in file order, written to
            // instruments.txt.
            Assert.Equal(3, all.Size);
            Assert.Equal("FFICSX", all.TickersList[2].CFI);
            Assert.Equal("F1", all.TickersList[2].Group);

            clsNolWrapper.clsNolTickers byName = new clsNolWrapper.clsNolTickers();
            clsNolWrapper.clsNolTicker filter = new clsNolWrapper.clsNolTicker();
            filter.Name = "PKOBP";
            nol.Wrapper.fGetTickers(byName, clsNolWrapper.enuTypeOfList.Symbol, filter);
            Assert.Equal(1, byName.Size);
            Assert.Equal("PLPKO0000016", byName.TickersList[0].Isin);
        }

        [Fact]
        public void SubscribedNamesQuoteArrivesWithItsMask()
        {
            // Only PKOBP is added to the filter, so KGHM quotes are not expected to be raised.
            Assert.True(nol.Wrapper.fAddToFilter("PKOBP", true) > 0);
            clsNolWrapper.clsRecentInfo quote = Nol3Fixture.WaitFor(nol.Quotes, q => q.ticker.Name == "PKOBP");
            Assert.NotNull(quote);
            // From the PKOBP line in quotes.txt: 45.20 bid, 1000 bid size, 45.25 ask.
            Assert.Equal(45.25, quote.Ask);
            Assert.Equal(1000, quote.BidSize);
            Assert.NotEqual(0, quote.BitMask & 256);
            Assert.Null(nol.Quotes.FirstOrDefault(q => q.ticker.Name == "KGHM"));

            // Only the first three fields are filled in, so the next quote for PKOBP is matched by
            // its new bid of 45.30, not by its name alone.
            nol.AppendQuote("PKOBP;45.30;500;2;;;;;;;;;;");
            quote = Nol3Fixture.WaitFor(nol.Quotes, q => q.ticker.Name == "PKOBP" && q.Bid == 45.30);
            Assert.NotNull(quote);
            Assert.Equal(128 | 512 | 65536, quote.BitMask);
        }

        [Fact]
        public void LimitOrderIsAcknowledgedThenFilledByALaterQuote()
        {
            clsNolWrapper.clsOrderReport report = new clsNolWrapper.clsOrderReport();
            // The KGHM quote in quotes.txt asks 150.30, above this limit of 149.50. The order is
            // acknowledged but not yet filled.
            Assert.Equal(18, nol.Wrapper.fNewOrder(Limit("1", 10, 149.50f), report, clsNolWrapper.enuOrderType.NewOrder));
            Assert.True(long.Parse(report.OrdID2) > 0);
            Assert.Equal((sbyte)'0', report.Stat);
            Assert.Equal("KGHM", report.ticker.Name);
            string id = report.OrdID2;
            Assert.NotNull(Nol3Fixture.WaitFor(nol.Reports, r => Has(r, id, '0', '0')));
            // Leaves 300 ms for any early fill to arrive before asserting that none came.
            Thread.Sleep(300);
            Assert.Null(nol.Reports.FirstOrDefault(r => Has(r, id, '2', 'F')));

            // The ask drops to 149.40, at or below the 149.50 limit, which triggers the fill.
            nol.AppendQuote("KGHM;149.20;100;1;149.40;100;1;149.30;10;;;;;5");
            clsNolWrapper.clsOrderReport fill = Nol3Fixture.WaitFor(nol.Reports, r => Has(r, id, '2', 'F'));
            Assert.NotNull(fill);
            // The fill price is the quote's ask, 149.40, not the limit price.
            Assert.Equal(149.40f, fill.Px);
            Assert.Equal(0, fill.LeavesQty);
            // The position quantity grows from 30 in accounts.txt by the 10 filled, giving 40.
            Assert.NotNull(Nol3Fixture.WaitFor(nol.Statements, s => s[0].ptrPos[0].acc110 == 40));
        }

        [Fact]
        public void CancelEndsTheOrderAndAnUnknownOrderIsRefused()
        {
            clsNolWrapper.clsOrderReport report = new clsNolWrapper.clsOrderReport();
            // A side "2" order at 180 stays open against the 150.10 bid, so it is still there to
            // cancel.
            Assert.Equal(18, nol.Wrapper.fNewOrder(Limit("2", 5, 180f), report, clsNolWrapper.enuOrderType.NewOrder));
            string id = report.OrdID2;

            clsNolWrapper.clsOrderRequest cancel = new clsNolWrapper.clsOrderRequest();
            cancel.OrdID = report.OrdID;
            cancel.Acct = "00-22-000001";
            // Only the order id and account are set, and only their bits appear in the mask.
            cancel.BitMask = ORDID | ACCT;
            Assert.Equal(18, nol.Wrapper.fNewOrder(cancel, new clsNolWrapper.clsOrderReport(), clsNolWrapper.enuOrderType.DelOrder));
            Assert.NotNull(Nol3Fixture.WaitFor(nol.Reports, r => Has(r, id, '4', '4')));

            clsNolWrapper.clsOrderReport again = new clsNolWrapper.clsOrderReport();
            // The same cancel sent a second time is refused, because the order has already ended.
            Assert.Equal(-67, nol.Wrapper.fNewOrder(cancel, again, clsNolWrapper.enuOrderType.DelOrder));
            Assert.Equal("unknown order", again.Txt);
        }

        [Fact]
        public void OrderWithAMissingFieldIsRefused()
        {
            clsNolWrapper.clsOrderRequest request = Limit("1", 10, 150f);
            request.Px = 0;
            // Both the value and its mask bit are cleared, so the request no longer carries a
            // price.
            request.BitMask &= ~PX;
            Assert.Equal(-66, nol.Wrapper.fNewOrder(request, new clsNolWrapper.clsOrderReport(), clsNolWrapper.enuOrderType.NewOrder));
        }
    }
}
