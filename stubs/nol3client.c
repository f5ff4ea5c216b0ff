/*
 * Stand-in for NOL3's native client library (libnol3client.so), which belongs to the broker's
 * desktop client NOL3 and can't be had here. It exports the functions that nolwrapper's
 * NativeMethods declares, with the layouts of its NOL3Client structures, and does the work from
 * files that a tester writes in the folder named by NOL3_STUB_DATA (stubs/sample-data is a small set):
 *
 *   instruments.txt  ISIN;Name;MarketCode;CFI;Group
 *   accounts.txt     A;account;cash            and   P;account;ISIN;held;locked
 *   quotes.txt       Name;Bid;BidSize;BidAmount;Ask;AskSize;AskAmount;Last;Volume;
 *                    ReferPrice;TotalVolume;TotalValue;OpenInterest;Phase
 *                    [;Bid;BidSize;BidAmount;Ask;AskSize;AskAmount for each deeper level]
 *
 * Lines starting with '#' are comments; an empty quote field is left out of the quote's mask.
 * After Initialize the quote lines are replayed on the library's own thread, and lines appended
 * while it runs are delivered too. Orders are checked, answered at once and then filled against
 * the quotes; fills change the account's cash and position.
 * A file named "closed" in the data folder stands for NOL3 being closed: when it appears, the
 * connection drops and the status callback reports -4 once; while it is there, Initialize answers
 * -4 and GetTickers -34, and, as whenever the library is not connected, NewOrder and
 * AddToFilter/RemFromFilter answer -4 (Sync Socket not connected) and SetOnlineCallback -22 (Lib
 * is not inicialized). Once it is gone, Initialize connects as at the start.
 * Mask bits 4 (time), 8/16/32/64 (open/high/low/close) and 32768 (status) are a guess: the
 * program reads none of them by number. Offers carry side 1 for bids and 2 for asks.
 */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define EXPORT __attribute__((visibility("default")))

typedef struct { char Isin[13]; char Name[21]; char MarketCode[3]; char CFI[7]; char Group[8]; } NolTicker;
typedef struct { NolTicker *ptrtcks; int size; } NolTickers;
typedef struct { int depth; int side; double price; int size; int amount; } NolBidAskTbl;
typedef struct { NolBidAskTbl *ptrtbl; int size; } NolOffers;
typedef struct {
    int BitMask; NolTicker ticker; double ValoLT; int VoLT; char ToLT[9];
    double Open, High, Low, Close, Bid, Ask; int BidSize, AskSize, TotalVolume; double TotalValue;
    int OpenInterest; char Phase[2]; char Status[2]; int BidAmount, AskAmount;
    double OpenValue, CloseValue, ReferPrice; NolOffers offers; int Error;
} NolRecentInfo;
typedef struct { char name[30]; char value[30]; } NolFund;
typedef struct { NolTicker ticker; int acc110; int acc120; } NolPos;
typedef struct { char name[20]; char ike[2]; char type[2]; NolFund *ptrfund; int sizefund; NolPos *ptrpos; int sizepos; } NolStatement;
typedef struct { NolStatement *ptrstate; int size; } NolAggrStatement;
typedef struct {
    long long BitMask; int ID; char OrdID[15]; char OrdID2[15]; char StatReqID[15]; char ExecID[15];
    char ExecTyp; char Stat; int RejRsn; char Acct[20]; char Isin[13]; char Name[21]; char MarketCode[18];
    char Side[2]; int Qty; char OrdTyp[2]; float Px; float StopPx; char Ccy[6]; char TmInForce[2];
    char ExpireDt[9]; float LastPx; int LastQty; int LeavesQty; int CumQty; char TxnTm[20]; float Comm;
    float NetMny; int MinQty; int DisplayQty; float TrgrPx; char DefPayTyp[2]; char BizRejRsn; char Txt[160];
    char ExpireTm[9];
} NolOrderReport;
typedef struct {
    int BitMask; char OrigID[15]; char OrdID[15]; char OrdID2[15]; char Acct[20]; int MinQty; int DisplayQty;
    NolTicker ticker; char Side[2]; int Qty; char OrdTyp[2]; float Px; float StopPx; char Ccy[6];
    char TmInForce[2]; char ExpireDt[9]; float TrgrPx; char DefPayTyp[2]; char SessionDt[9]; char ExpireTm[9];
} NolOrderRequest;

typedef void (*AccountCb)(NolAggrStatement *);
typedef void (*OutlookCb)(const char *);
typedef void (*OrderCb)(NolOrderReport *);
typedef void (*OnlineCb)(NolRecentInfo *);
typedef void (*StatusCb)(int);

/* request mask bits, as clsOrdersFunctions.fSetOrderRequestBitMask sets them */
enum { RQ_ORDID = 1 << 1, RQ_ORDID2 = 1 << 2, RQ_ACCT = 1 << 3, RQ_ISIN = 1 << 6, RQ_NAME = 1 << 7,
       RQ_SIDE = 1 << 8, RQ_QTY = 1 << 9, RQ_ORDTYP = 1 << 10, RQ_PX = 1 << 11, RQ_STOPPX = 1 << 12 };
/* report mask bits: the report's fields numbered from ID = bit 0 (clsNolWrapper.eOrderReportMask) */
#define RP_ALL ((1LL << 1) | (1LL << 2) | (1LL << 5) | (1LL << 6) | (1LL << 8) | (1LL << 9) | (1LL << 10) | \
                (1LL << 12) | (1LL << 13) | (1LL << 14) | (1LL << 15) | (1LL << 16) | (1LL << 18) | \
                (1LL << 20) | (1LL << 21) | (1LL << 22) | (1LL << 23) | (1LL << 24))
enum { ORD_NEW = 0, ORD_CHANGE = 1, ORD_CANCEL = 2 };

#define MAX_INSTR 4096
#define MAX_ACC 32
#define MAX_POS 256
#define MAX_ORD 1024
#define MAX_SUB 512

#define MAX_LEVELS 5
typedef struct { NolTicker t; NolRecentInfo last; NolBidAskTbl book[2 * MAX_LEVELS]; int seenMask; int snapshot; int subscribed; } Instrument;
typedef struct { char name[20]; double cash; int npos; NolPos pos[MAX_POS]; } Account;
typedef struct { NolOrderReport r; int active; int triggered; } Order;
typedef struct { int kind; NolRecentInfo q; NolOrderReport r; int account; } Event; /* 0 quote 1 report 2 statement */

static pthread_mutex_t mtx = PTHREAD_MUTEX_INITIALIZER;
static Instrument instr[MAX_INSTR];
static int ninstr;
static Account acc[MAX_ACC];
static int nacc;
static Order ord[MAX_ORD];
static int nord;
static int loaded, connected, generation, nextId;
static long long idBase;
static AccountCb accountCb;
static OrderCb orderCb;
static OnlineCb onlineCb;
static StatusCb statusCb;
static Event *queue;
static int nqueue, capqueue;
static NolTicker tickerList[MAX_INSTR];

static void copy(char *dst, size_t size, const char *src) { snprintf(dst, size, "%s", src ? src : ""); }

static const char *dataPath(const char *file, char *buf, size_t size)
{
    const char *dir = getenv("NOL3_STUB_DATA");
    snprintf(buf, size, "%s/%s", dir && *dir ? dir : ".", file);
    return buf;
}

/* splits line at ';' into at most max fields; returns their count */
static int split(char *line, char **f, int max)
{
    int n = 0;
    line[strcspn(line, "\r\n")] = 0;
    if (*line == '#' || *line == 0) return 0;
    f[n++] = line;
    for (char *p = line; *p && n < max; p++)
        if (*p == ';') { *p = 0; f[n++] = p + 1; }
    return n;
}

static Instrument *findInstr(const char *isin, const char *name)
{
    for (int i = 0; i < ninstr; i++)
        if ((isin && *isin && strcmp(instr[i].t.Isin, isin) == 0) || (!(isin && *isin) && name && strcasecmp(instr[i].t.Name, name) == 0))
            return &instr[i];
    return NULL;
}

static Account *findAcc(const char *name)
{
    for (int i = 0; i < nacc; i++)
        if (strcmp(acc[i].name, name) == 0) return &acc[i];
    return NULL;
}

static void load(void)
{
    char path[1024], line[1024], *f[16];
    FILE *fp = fopen(dataPath("instruments.txt", path, sizeof path), "r");
    while (fp && fgets(line, sizeof line, fp))
        if (split(line, f, 16) >= 5 && ninstr < MAX_INSTR) {
            NolTicker *t = &instr[ninstr++].t;
            copy(t->Isin, sizeof t->Isin, f[0]); copy(t->Name, sizeof t->Name, f[1]);
            copy(t->MarketCode, sizeof t->MarketCode, f[2]); copy(t->CFI, sizeof t->CFI, f[3]);
            copy(t->Group, sizeof t->Group, f[4]);
        }
    if (fp) fclose(fp);
    fp = fopen(dataPath("accounts.txt", path, sizeof path), "r");
    while (fp && fgets(line, sizeof line, fp)) {
        int n = split(line, f, 16);
        if (n >= 3 && f[0][0] == 'A' && nacc < MAX_ACC) {
            copy(acc[nacc].name, sizeof acc[nacc].name, f[1]);
            acc[nacc++].cash = atof(f[2]);
        } else if (n >= 5 && f[0][0] == 'P') {
            Account *a = findAcc(f[1]);
            Instrument *in = findInstr(f[2], NULL);
            if (a && a->npos < MAX_POS) {
                NolPos *p = &a->pos[a->npos++];
                if (in) p->ticker = in->t; else copy(p->ticker.Isin, sizeof p->ticker.Isin, f[2]);
                p->acc110 = atoi(f[3]);
                p->acc120 = atoi(f[4]);
            }
        }
    }
    if (fp) fclose(fp);
    idBase = (long long)time(NULL) * 1000;
    loaded = 1;
}

static void push(int kind, const NolRecentInfo *q, const NolOrderReport *r, int account)
{
    if (nqueue == capqueue) {
        capqueue = capqueue ? capqueue * 2 : 64;
        queue = realloc(queue, capqueue * sizeof(Event));
    }
    Event *e = &queue[nqueue++];
    memset(e, 0, sizeof *e);
    e->kind = kind;
    if (q) e->q = *q;
    if (r) e->r = *r;
    e->account = account;
}

static void nowText(char *buf, size_t size, const char *fmt)
{
    time_t now = time(NULL);
    strftime(buf, size, fmt, localtime(&now));
}

static void report(Order *o, char stat, char execTyp)
{
    o->r.Stat = stat;
    o->r.ExecTyp = execTyp;
    nowText(o->r.TxnTm, sizeof o->r.TxnTm, "%Y%m%d-%H:%M:%S");
    push(1, NULL, &o->r, 0);
}

static void fill(Order *o, double px)
{
    Account *a = findAcc(o->r.Acct);
    int qty = o->r.LeavesQty, buy = o->r.Side[0] == '1';
    NolPos *p = NULL;
    for (int i = 0; a && i < a->npos; i++)
        if (strcmp(a->pos[i].ticker.Isin, o->r.Isin) == 0) p = &a->pos[i];
    if (a && !p && a->npos < MAX_POS) {
        p = &a->pos[a->npos++];
        memset(p, 0, sizeof *p);
        Instrument *in = findInstr(o->r.Isin, NULL);
        if (in) p->ticker = in->t;
    }
    if (a) {
        a->cash += buy ? -px * qty : px * qty;
        if (p) p->acc110 += buy ? qty : -qty;
    }
    o->r.Px = (float)px;
    o->r.LastPx = (float)px;
    o->r.LastQty = qty;
    o->r.CumQty += qty;
    o->r.LeavesQty = 0;
    o->active = 0;
    report(o, '2', 'F');
    if (a) push(2, NULL, NULL, (int)(a - acc));
}

/* fills what the instrument's last quote lets fill; stops trigger only on a new last price */
static void match(Instrument *in, int newLast)
{
    NolRecentInfo *q = &in->last;
    for (int i = 0; i < nord; i++) {
        Order *o = &ord[i];
        if (!o->active || strcmp(o->r.Isin, in->t.Isin) != 0) continue;
        int buy = o->r.Side[0] == '1';
        double opposite = buy ? q->Ask : q->Bid;
        char typ = o->r.OrdTyp[0];
        if ((typ == '3' || typ == '4') && !o->triggered) {
            float last = (float)q->ValoLT; /* prices are compared at the report's float precision */
            if (!newLast || last <= 0 || (buy ? last < o->r.StopPx : last > o->r.StopPx)) continue;
            o->triggered = 1;
        }
        if (opposite <= 0) continue;
        if (typ == '1' || typ == 'K' || typ == '3')
            fill(o, opposite);
        else if ((typ == 'L' || typ == '4') && (buy ? (float)opposite <= o->r.Px : (float)opposite >= o->r.Px))
            fill(o, opposite);
    }
}

static const char *fld(char **f, int n, int i) { return i < n ? f[i] : ""; }

static double field(char **f, int n, int i, int bit, int *mask)
{
    if (i >= n || f[i][0] == 0) return 0;
    *mask |= bit;
    return atof(f[i]);
}

static void quoteLine(char *line)
{
    char *f[16 + 6 * MAX_LEVELS], hhmmss[9];
    int n = split(line, f, 16 + 6 * MAX_LEVELS), m = 0;
    Instrument *in = n > 0 ? findInstr(NULL, f[0]) : NULL;
    if (!in) return;
    NolRecentInfo *q = &in->last;
    double v;
    v = field(f, n, 1, 128, &m);       if (m & 128) q->Bid = v;
    v = field(f, n, 2, 65536, &m);     if (m & 65536) q->BidSize = (int)v;
    v = field(f, n, 3, 512, &m);       if (m & 512) q->BidAmount = (int)v;
    v = field(f, n, 4, 256, &m);       if (m & 256) q->Ask = v;
    v = field(f, n, 5, 131072, &m);    if (m & 131072) q->AskSize = (int)v;
    v = field(f, n, 6, 1024, &m);      if (m & 1024) q->AskAmount = (int)v;
    v = field(f, n, 7, 1, &m);         if (m & 1) q->ValoLT = v;
    v = field(f, n, 8, 2, &m);         if (m & 2) q->VoLT = (int)v;
    v = field(f, n, 9, 1048576, &m);   if (m & 1048576) q->ReferPrice = v;
    v = field(f, n, 10, 2048, &m);     if (m & 2048) q->TotalVolume = (int)v;
    v = field(f, n, 11, 4096, &m);     if (m & 4096) q->TotalValue = v;
    v = field(f, n, 12, 8192, &m);     if (m & 8192) q->OpenInterest = (int)v;
    if (n > 13 && f[13][0]) { m |= 16384; copy(q->Phase, sizeof q->Phase, f[13]); }
    if (m & 1) {
        if (q->Open <= 0) q->Open = q->High = q->Low = q->ValoLT;
        if (q->ValoLT > q->High) q->High = q->ValoLT;
        if (q->ValoLT < q->Low) q->Low = q->ValoLT;
        q->Close = q->ValoLT;
        nowText(hhmmss, sizeof hhmmss, "%H:%M:%S");
        copy(q->ToLT, sizeof q->ToLT, hhmmss);
        m |= 4 | 8 | 16 | 32 | 64;
    }
    /* the book: level 1 from the best prices, deeper levels from the line's trailing fields */
    q->offers.ptrtbl = in->book;
    q->offers.size = 0;
    for (int level = 0; level < MAX_LEVELS; level++) {
        int i = 14 + 6 * (level - 1);
        double bid = level == 0 ? q->Bid : atof(fld(f, n, i)), ask = level == 0 ? q->Ask : atof(fld(f, n, i + 3));
        if (bid > 0) in->book[q->offers.size++] = (NolBidAskTbl){ level + 1, 1, bid,
            level == 0 ? q->BidSize : atoi(fld(f, n, i + 1)), level == 0 ? q->BidAmount : atoi(fld(f, n, i + 2)) };
        if (ask > 0) in->book[q->offers.size++] = (NolBidAskTbl){ level + 1, 2, ask,
            level == 0 ? q->AskSize : atoi(fld(f, n, i + 4)), level == 0 ? q->AskAmount : atoi(fld(f, n, i + 5)) };
    }
    q->ticker = in->t;
    in->seenMask |= m;
    match(in, m & 1);
    if (in->subscribed) {
        NolRecentInfo sent = *q;
        sent.BitMask = m;
        push(0, &sent, NULL, 0);
    }
}

static void statement(int a, NolAggrStatement *aggr, NolStatement *st, NolFund *fund, NolPos *pos)
{
    memset(st, 0, sizeof *st);
    copy(st->name, sizeof st->name, acc[a].name);
    copy(fund->name, sizeof fund->name, "CASH");
    snprintf(fund->value, sizeof fund->value, "%.2f", acc[a].cash);
    memcpy(pos, acc[a].pos, acc[a].npos * sizeof(NolPos));
    st->ptrfund = fund;
    st->sizefund = 1;
    st->ptrpos = pos;
    st->sizepos = acc[a].npos;
    aggr->ptrstate = st;
    aggr->size = 1;
}

/* hands the queued events to the callbacks, outside the lock: they may call back in */
static void dispatch(int gen)
{
    static NolStatement st;
    static NolFund fund;
    static NolPos pos[MAX_POS];
    NolAggrStatement aggr;
    pthread_mutex_lock(&mtx);
    while (nqueue > 0 && gen == generation) {
        Event e = queue[0];
        memmove(queue, queue + 1, --nqueue * sizeof(Event));
        OnlineCb on = onlineCb; OrderCb oc = orderCb; AccountCb ac = accountCb;
        if (e.kind == 2) statement(e.account, &aggr, &st, &fund, pos);
        pthread_mutex_unlock(&mtx);
        if (e.kind == 0 && on) on(&e.q);
        if (e.kind == 1 && oc) oc(&e.r);
        if (e.kind == 2 && ac) ac(&aggr);
        pthread_mutex_lock(&mtx);
    }
    pthread_mutex_unlock(&mtx);
}

static int isClosed(void)
{
    char path[1024];
    return access(dataPath("closed", path, sizeof path), F_OK) == 0;
}

/* the connection ends: the feed stops, nothing is subscribed (under the lock) */
static void drop(void)
{
    connected = 0;
    generation++;
    onlineCb = NULL;
    nqueue = 0;
    for (int i = 0; i < ninstr; i++) instr[i].subscribed = instr[i].snapshot = 0;
}

static void *feed(void *arg)
{
    int gen = (int)(long)arg;
    char path[1024], line[1024];
    StatusCb sc;
    pthread_mutex_lock(&mtx);
    sc = statusCb;
    for (int a = 0; a < nacc; a++) push(2, NULL, NULL, a);
    pthread_mutex_unlock(&mtx);
    if (sc) sc(0);
    FILE *fp = fopen(dataPath("quotes.txt", path, sizeof path), "r");
    for (;;) {
        pthread_mutex_lock(&mtx);
        if (gen != generation) { pthread_mutex_unlock(&mtx); break; }
        if (isClosed()) {
            drop();
            pthread_mutex_unlock(&mtx);
            if (sc) sc(-4);
            break;
        }
        int got = fp && fgets(line, sizeof line, fp) != NULL;
        if (got) quoteLine(line);
        for (int i = 0; i < ninstr; i++) {
            if (instr[i].seenMask) match(&instr[i], 0);
            if (instr[i].snapshot && instr[i].seenMask) {
                NolRecentInfo sent = instr[i].last;
                sent.BitMask = instr[i].seenMask;
                push(0, &sent, NULL, 0);
            }
            instr[i].snapshot = 0;
        }
        pthread_mutex_unlock(&mtx);
        dispatch(gen);
        if (!got) {
            if (fp) clearerr(fp); else fp = fopen(path, "r");
            usleep(100000);
        } else usleep(20000);
    }
    if (fp) fclose(fp);
    return NULL;
}

EXPORT int Initialize(AccountCb account, OutlookCb outlook, OrderCb order, StatusCb status)
{
    pthread_t th;
    (void)outlook;
    pthread_mutex_lock(&mtx);
    if (!loaded) load();
    if (isClosed()) { pthread_mutex_unlock(&mtx); return -4; }
    accountCb = account;
    orderCb = order;
    statusCb = status;
    connected = 1;
    int gen = ++generation;
    pthread_mutex_unlock(&mtx);
    pthread_create(&th, NULL, feed, (void *)(long)gen);
    pthread_detach(th);
    return 0;
}

EXPORT void Shutdown(void)
{
    pthread_mutex_lock(&mtx);
    drop();
    pthread_mutex_unlock(&mtx);
}

EXPORT int SetOnlineCallback(OnlineCb cb)
{
    pthread_mutex_lock(&mtx);
    onlineCb = cb;
    pthread_mutex_unlock(&mtx);
    return connected ? 0 : -22;
}

/* names (or ISINs) separated by ';' or ',' */
static int filter(const char *tickers, int isName, int on)
{
    char buf[4096];
    int n = 0;
    copy(buf, sizeof buf, tickers);
    pthread_mutex_lock(&mtx);
    if (!connected) { pthread_mutex_unlock(&mtx); return -4; }
    for (char *s = strtok(buf, ";, "); s; s = strtok(NULL, ";, ")) {
        Instrument *in = isName ? findInstr(NULL, s) : findInstr(s, NULL);
        if (!in) continue;
        in->snapshot = on && !in->subscribed;
        in->subscribed = on;
        n++;
    }
    pthread_mutex_unlock(&mtx);
    return n;
}

EXPORT int AddToFilter(const char *tickers, int isName) { return filter(tickers, isName, 1); }
EXPORT int RemFromFilter(const char *tickers, int isName) { return filter(tickers, isName, 0); }

EXPORT int ClearFilter(void)
{
    pthread_mutex_lock(&mtx);
    for (int i = 0; i < ninstr; i++) instr[i].subscribed = instr[i].snapshot = 0;
    pthread_mutex_unlock(&mtx);
    return 0;
}

EXPORT int SetTradingSess(int isTradingSess) { (void)isTradingSess; return 0; }

EXPORT int GetTickers(int typeOfList, const NolTicker *f, NolTickers *out)
{
    int n = 0;
    pthread_mutex_lock(&mtx);
    if (!loaded) load();
    if (isClosed()) { pthread_mutex_unlock(&mtx); return -34; }
    for (int i = 0; i < ninstr; i++) {
        const NolTicker *t = &instr[i].t;
        int ok = typeOfList == 0 || !f ||
                 (typeOfList == 1 && strcasecmp(t->Name, f->Name) == 0) ||
                 (typeOfList == 2 && strcasecmp(t->Isin, f->Isin) == 0) ||
                 (typeOfList == 3 && strcasecmp(t->CFI, f->CFI) == 0) ||
                 (typeOfList == 4 && strcasecmp(t->MarketCode, f->MarketCode) == 0);
        if (ok) tickerList[n++] = *t;
    }
    pthread_mutex_unlock(&mtx);
    out->ptrtcks = tickerList;
    out->size = n;
    return 6;
}

static Order *findOrder(const char *ordId)
{
    for (int i = 0; i < nord; i++)
        if (ord[i].active && strcmp(ord[i].r.OrdID, ordId) == 0) return &ord[i];
    return NULL;
}

static int refuse(NolOrderReport *rep, int code, const char *text)
{
    copy(rep->Txt, sizeof rep->Txt, text);
    return code;
}

EXPORT int NewOrder(const NolOrderRequest *req, NolOrderReport *rep, int type)
{
    if (!rep) return -64;
    memset(rep, 0, sizeof *rep);
    if (!req) return -63;
    pthread_mutex_lock(&mtx);
    int rc = 18, m = req->BitMask;
    Order *o = NULL;
    if (!connected) rc = refuse(rep, -4, "NOL3 is not connected");
    else if (type == ORD_NEW) {
        char typ = req->OrdTyp[0];
        Instrument *in = findInstr(req->ticker.Isin, req->ticker.Name);
        if (!(m & RQ_ACCT) || !(m & (RQ_ISIN | RQ_NAME)) || !(m & RQ_SIDE) || !(m & RQ_QTY) || !(m & RQ_ORDTYP) ||
            ((typ == 'L' || typ == '4') && !(m & RQ_PX)) || ((typ == '3' || typ == '4' || typ == 'G') && !(m & RQ_STOPPX)))
            rc = refuse(rep, -66, "missing field");
        else if (!findAcc(req->Acct)) rc = refuse(rep, -67, "unknown account");
        else if (!in) rc = refuse(rep, -67, "unknown instrument");
        else if (!strchr("1L34KEG", typ) || typ == 0) rc = refuse(rep, -67, "unknown order type");
        else if (nord == MAX_ORD) rc = refuse(rep, -67, "too many orders");
        else {
            o = &ord[nord++];
            memset(o, 0, sizeof *o);
            NolOrderReport *r = &o->r;
            r->BitMask = RP_ALL;
            r->ID = ++nextId;
            snprintf(r->OrdID, sizeof r->OrdID, "%d", 1000 + nextId);
            snprintf(r->OrdID2, sizeof r->OrdID2, "%lld", idBase + nextId);
            copy(r->Acct, sizeof r->Acct, req->Acct);
            copy(r->Isin, sizeof r->Isin, in->t.Isin);
            copy(r->Name, sizeof r->Name, in->t.Name);
            copy(r->MarketCode, sizeof r->MarketCode, in->t.MarketCode);
            copy(r->Side, sizeof r->Side, req->Side);
            r->Qty = r->LeavesQty = req->Qty;
            copy(r->OrdTyp, sizeof r->OrdTyp, req->OrdTyp);
            r->Px = req->Px;
            r->StopPx = req->StopPx;
            copy(r->Ccy, sizeof r->Ccy, req->Ccy);
            copy(r->TmInForce, sizeof r->TmInForce, req->TmInForce);
            copy(r->ExpireDt, sizeof r->ExpireDt, req->ExpireDt);
            o->active = 1;
            report(o, '0', '0');
        }
    } else if (type == ORD_CHANGE || type == ORD_CANCEL) {
        if (!(m & RQ_ORDID) || (type == ORD_CHANGE && !(m & RQ_ORDID2))) rc = refuse(rep, -66, "missing field");
        else if (!(o = findOrder(req->OrdID))) rc = refuse(rep, -67, "unknown order");
        else if (type == ORD_CANCEL) {
            o->active = 0;
            report(o, '4', '4');
        } else {
            if (m & RQ_QTY) { o->r.LeavesQty += req->Qty - o->r.Qty; o->r.Qty = req->Qty; }
            if (m & RQ_PX) o->r.Px = req->Px;
            if (m & RQ_STOPPX) o->r.StopPx = req->StopPx;
            report(o, '0', '5');
        }
    } else rc = refuse(rep, -65, "unknown action");
    if (o) *rep = o->r;
    pthread_mutex_unlock(&mtx);
    return rc;
}
