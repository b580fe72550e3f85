/*
 * Stand-in for VCDLL.dll, the transceiver's native codec library between its E2 memory image and
 * element values. The real library cannot be had here; this one is written from its callers
 * (Comms/src/DllDeclarations.vb and the workers of Series2000) and built by
 * stubs/VCDLL/VCDLL.targets into libVCDLL.so, which Mono loads for "VCDLL.dll".
 *
 * It keeps one image and one current record per record type. Read*(pos) copies record pos of the
 * image into the current record, Write*(pos) copies the current record back; the element
 * accessors read and change the current record by element name. Exclusion zones have no record
 * calls and are read and changed in the image itself.
 *
 * The image is SizeofEntireE2() / 2 bytes; Get/SetE2MemoryMap exchange it as SizeofEntireE2()
 * hex characters (two per byte, no terminator written). It starts erased: 0xFF in every byte.
 *
 * Integers are stored little-endian in n bytes and handed over as a 4-byte int (VB Integer),
 * except the menu locks, which the callers declare with a Byte only. An integer of 1 or 2 bytes
 * reads back unsigned, so an erased one gives 255 or 65535; one of 4 bytes gives -1. Strings are
 * stored in a fixed number of bytes: setting copies up to the terminating zero and fills the rest
 * with zeros, getting copies all of them (an unused one starts with 0xFF).
 * Counts and sizes agree with Shared/src/Constants.vb (SharedConstants.Constants).
 */
#include <string.h>

#define E2_CHARS 65536              /* SizeofEntireE2() */
#define E2_BYTES (E2_CHARS / 2)

#define CHANNEL_NUMBER 400          /* ConstCHANNEL_NUMBER() */
#define SCANTABLE_NUMBER 8          /* ConstSCANTABLE_NUMBER() */
#define SCANTABLESLOTS 100          /* ConstSCANTABLESLOTS() */
#define LABEL_NUMBER 100            /* ConstLABEL_NUMBER() */
#define LABEL_LENGTH 15             /* ConstLABEL_LENGTH() */
#define SCANLABEL_LENGTH 15         /* ConstSCANLABEL_LENGTH() */
#define ADDRESS_LABELSIZE 15        /* ConstADDRESS_LABELSIZE() */
#define IDLIST_NUMBER 100           /* ConstIDLIST_NUMBER() */
#define PHONELIST_NUMBER 100        /* ConstPHONELIST_NUMBER() */
#define PHONENUMBER_DIGITS 20       /* ConstPHONENUMBER_DIGITS() */
#define SELFIDLIST_NUMBER 5         /* ConstSELFIDLIST_NUMBER() */
#define EXCLUSION_ZONE_NUMBER 10    /* ConstEXCLUSION_ZONE_NUMBER() */
#define SELHIST_IN_NUMBER 20        /* ConstSELHIST_IN_NUMBER() */
#define SELHIST_OUT_NUMBER 20       /* ConstSELHIST_OUT_NUMBER() */
#define OEMPRIVACYKEYDIGITS 8       /* ConstOEMPRIVACYKEYDIGITS() */

#define MAX_RECORD 512

enum kind { INT, STR };

struct element {
    const char *name;
    int size;
    enum kind kind;
    int offset;                     /* within the record, set by layout() in table order */
};

struct record {
    int size;                       /* set by layout() */
    int count;
    int base;                       /* within the image, set by layout() in table order */
    struct element *elements;       /* the second table (menu locks) shares the record */
    struct element *elements2;
    unsigned char *current;
};

static struct element pins[] = {
    {"OEMPrivacyKey", OEMPRIVACYKEYDIGITS, STR}, {"KillPassword", 4, INT},
    {"ServiceEntryPin", 4, INT}, {"PowerOnPin", 4, INT}, {"ScramblerCode", 4, INT},
    {"HoppingCode", 4, INT}, {"SelfIDSlotINT4", 1, INT}, {"SelfIDSlotINT6", 1, INT},
    {"SelfIDSlotOEM4", 1, INT}, {"SelfIDSlotOEM6", 1, INT}, {0}
};

static struct element settings[] = {
    {"SecureMode", 1, INT}, {"PinEnabled", 1, INT}, {"RS232Out", 1, INT}, {"GPSEnabled", 1, INT},
    {"PreProgrammed", 1, INT}, {"NoiseBlanker", 1, INT}, {"OptionalFilter", 1, INT},
    {"FilterType", 1, INT}, {"Preamp", 1, INT}, {"ALEEnabled", 1, INT}, {"SSLMuteLock", 1, INT},
    {"SSLMute", 1, INT}, {"AudMuteLock", 1, INT}, {"AudioMute", 1, INT}, {"SelMuteLock", 1, INT},
    {"MuteState", 1, INT}, {"Antenna2", 1, INT}, {"AntennaType", 1, INT}, {"Emergency", 1, INT},
    {"OEMPrivacyKey", 1, INT}, {"SelcallPreamble", 2, INT}, {"SCallSubgroup", 1, INT},
    {"SCallGroup", 1, INT}, {"SCallAll", 1, INT}, {"MicFunction", 1, INT}, {"BeepState", 1, INT},
    {"SelAudioInTx", 1, INT}, {"RxConfiguration", 1, INT}, {"TxConfiguration", 1, INT},
    {"AudioBW", 1, INT}, {"LineOutLevel", 1, INT}, {"LineInLevel", 1, INT}, {"Scanning", 1, INT},
    {"ScanTable", 1, INT}, {"ScanRate", 1, INT}, {"ScanDwell", 2, INT}, {"ScanResume", 1, INT},
    {"TXPower", 1, INT}, {"PTTOverNoise", 1, INT}, {"PTT_Timeout", 2, INT},
    {"BacklightLevel", 1, INT}, {"BacklightTimeout", 1, INT}, {"ExternalAlarm", 1, INT},
    {"ExtAlarmType", 1, INT}, {"NoiseReduction", 1, INT}, {"NoiseReductionLevel", 1, INT},
    {"LineAudio", 1, INT}, {"ClarifyLimit", 1, INT}, {"USBLock", 1, INT}, {"LSBLock", 1, INT},
    {"AMLock", 1, INT}, {"CWLock", 1, INT}, {"FSKLock", 1, INT}, {"ChanKeyLock", 1, INT},
    {"ModeKeyLock", 1, INT}, {"MuteKeyLock", 1, INT}, {"ScanKeyLock", 1, INT},
    {"AlarmKeyLock", 1, INT}, {"RxScrollLock", 1, INT}, {"SecurityLevel", 1, INT},
    {"ScanTable1Label", SCANLABEL_LENGTH, STR}, {"ScanTable2Label", SCANLABEL_LENGTH, STR},
    {"ScanTable3Label", SCANLABEL_LENGTH, STR}, {"ScanTable4Label", SCANLABEL_LENGTH, STR},
    {"ScanTable5Label", SCANLABEL_LENGTH, STR}, {"ScanTable6Label", SCANLABEL_LENGTH, STR},
    {"ScanTable7Label", SCANLABEL_LENGTH, STR}, {"ScanTable8Label", SCANLABEL_LENGTH, STR}, {0}
};

/* The menu locks lie in the settings record after the settings (one byte each). */
static struct element menulocks[] = {
    {"ProgramMenu.RxFrequency", 1, INT}, {"ProgramMenu.TxFrequency", 1, INT},
    {"ProgramMenu.ChannelLabel", 1, INT}, {"ProgramMenu.OperatingMode", 1, INT},
    {"ProgramMenu.PowerSetting", 1, INT}, {"ProgramMenu.AntennaSocket", 1, INT},
    {"ProgramMenu.SelcallFormat", 1, INT}, {"StandardMenu.DisplayOptions", 1, INT},
    {"StandardMenu.SelcallHistory", 1, INT}, {"StandardMenu.AddressBooks", 1, INT},
    {"ProtectedMenu.General.MicUpDownKeys", 1, INT}, {"ProtectedMenu.General.TxOverBeep", 1, INT},
    {"ProtectedMenu.General.TransmitTimeout", 1, INT},
    {"ProtectedMenu.General.ChannelLabels", 1, INT}, {"ProtectedMenu.General.BITETest", 1, INT},
    {"ProtectedMenu.General.OptionInstallation", 1, INT},
    {"ProtectedMenu.General.HoppingPin", 1, INT}, {"ProtectedMenu.General.UploadPack", 1, INT},
    {"ProtectedMenu.General.ScramblerCode", 1, INT},
    {"ProtectedMenu.ScanTables.Table1", 1, INT}, {"ProtectedMenu.ScanTables.Table2", 1, INT},
    {"ProtectedMenu.ScanTables.Table3", 1, INT}, {"ProtectedMenu.ScanTables.Table4", 1, INT},
    {"ProtectedMenu.ScanTables.Table5", 1, INT}, {"ProtectedMenu.ScanTables.Table6", 1, INT},
    {"ProtectedMenu.ScanTables.Table7", 1, INT}, {"ProtectedMenu.ScanTables.Table8", 1, INT},
    {"ProtectedMenu.ScanTables.AddEntry", 1, INT}, {"ProtectedMenu.ScanTables.ChangeLabel", 1, INT},
    {"ProtectedMenu.ScanSettings.ScanRate", 1, INT}, {"ProtectedMenu.ScanSettings.ScanDwell", 1, INT},
    {"ProtectedMenu.ScanSettings.ScanResumeTime", 1, INT},
    {"ProtectedMenu.ScanSettings.ScanSelect", 1, INT},
    {"ProtectedMenu.SelcallSettings.SelcallMMSI", 1, INT},
    {"ProtectedMenu.SelcallSettings.Alarm", 1, INT},
    {"ProtectedMenu.SelcallSettings.SelAudioInTx", 1, INT},
    {"ProtectedMenu.SelcallSettings.Preamble", 1, INT},
    {"ProtectedMenu.SelcallSettings.TxcvrLock", 1, INT},
    {"ProtectedMenu.SelcallSettings.OEMPrivacy", 1, INT},
    {"ProtectedMenu.AudioSettings.AudioBandwidth", 1, INT},
    {"ProtectedMenu.AudioSettings.BeepLevel", 1, INT},
    {"ProtectedMenu.AudioSettings.RxConfiguration", 1, INT},
    {"ProtectedMenu.AudioSettings.TxConfiguration", 1, INT},
    {"ProtectedMenu.AudioSettings.LineAudio", 1, INT},
    {"ProtectedMenu.AudioSettings.NoiseReduction", 1, INT},
    {"ProtectedMenu.MuteSettings.SMS", 1, INT}, {"ProtectedMenu.MuteSettings.SSM", 1, INT},
    {"ProtectedMenu.RFSettings.OptionalFilter", 1, INT}, {"ProtectedMenu.RFSettings.RxPreamp", 1, INT},
    {"ProtectedMenu.RFSettings.ClarifyLimit", 1, INT},
    {"ProtectedMenu.RFSettings.NoiseBlanker", 1, INT},
    {"ProtectedMenu.RFSettings.PowerLevel", 1, INT}, {"ProtectedMenu.IOSettings.RS232Out", 1, INT},
    {"ProtectedMenu.IOSettings.ExtAlarmType", 1, INT},
    {"ProtectedMenu.IOSettings.AntennaType", 1, INT}, {"ProtectedMenu.IOSettings.GPS", 1, INT},
    {"ProtectedMenu.IOSettings.LineOutLevel", 1, INT},
    {"ProtectedMenu.IOSettings.LineInLevel", 1, INT}, {0}
};

/* No caller names a status element: the record is moved whole and has no named parts. */
static struct element status[] = { {"", 16, STR}, {0} };
static struct element channellabel[] = { {"", LABEL_LENGTH, STR}, {0} };
static struct element selcallhistory[] = { {"Read", 1, INT}, {0} };
static struct element idbook[] = {
    {"Label", ADDRESS_LABELSIZE, STR}, {"SelcallID", 4, INT}, {0}
};
static struct element linktoselfid[] = {
    {"Slot", 1, INT}, {"Fixed", 1, INT}, {"PredialledSelcall", 1, INT}, {0}
};
static struct element phonebook[] = {
    {"Label", ADDRESS_LABELSIZE, STR}, {"Number", PHONENUMBER_DIGITS, STR}, {0}
};
static struct element channel[] = {
    {"ChannelNumber", 2, INT}, {"RXFrequency", 4, INT}, {"TXFrequency", 4, INT}, {"Mode", 1, INT},
    {"SelcallType", 1, INT}, {"PowerSelect", 1, INT}, {"AntennaSelect", 1, INT},
    {"EmergencyChannel", 1, INT}, {"ModeOverride", 1, INT}, {"PreprogrammedChannel", 1, INT},
    {"ChannelLabel", 1, INT}, {0}
};
/* A scan table is SCANTABLESLOTS channel indexes of 2 bytes, reached by slot number. */
static struct element scantable[] = { {"", 2 * SCANTABLESLOTS, STR}, {0} };
static struct element selfid[] = {
    {"Label", ADDRESS_LABELSIZE, STR}, {"SelcallID", 4, INT}, {"SelcallType", 1, INT}, {0}
};
/* Each zone is its low and high frequency, 4 bytes each. */
static struct element exclusionzone[] = { {"Low", 4, INT}, {"High", 4, INT}, {0} };

static unsigned char image[E2_BYTES];
static unsigned char cur_pins[MAX_RECORD], cur_settings[MAX_RECORD], cur_status[MAX_RECORD],
    cur_label[MAX_RECORD], cur_selhist[MAX_RECORD], cur_idbook[MAX_RECORD], cur_link[MAX_RECORD],
    cur_phonebook[MAX_RECORD], cur_channel[MAX_RECORD], cur_scantable[MAX_RECORD],
    cur_selfid[MAX_RECORD];

/* The record types in image order. The selcall inbox and outbox share one current record. */
static struct record r_pins = {0, 1, 0, pins, 0, cur_pins};
static struct record r_settings = {0, 1, 0, settings, menulocks, cur_settings};
static struct record r_status = {0, 1, 0, status, 0, cur_status};
static struct record r_label = {0, LABEL_NUMBER, 0, channellabel, 0, cur_label};
static struct record r_selhist_in = {0, SELHIST_IN_NUMBER, 0, selcallhistory, 0, cur_selhist};
static struct record r_selhist_out = {0, SELHIST_OUT_NUMBER, 0, selcallhistory, 0, cur_selhist};
static struct record r_idbook = {0, IDLIST_NUMBER, 0, idbook, 0, cur_idbook};
static struct record r_link = {0, IDLIST_NUMBER, 0, linktoselfid, 0, cur_link};
static struct record r_phonebook = {0, PHONELIST_NUMBER, 0, phonebook, 0, cur_phonebook};
static struct record r_channel = {0, CHANNEL_NUMBER, 0, channel, 0, cur_channel};
static struct record r_scantable = {0, SCANTABLE_NUMBER, 0, scantable, 0, cur_scantable};
static struct record r_selfid = {0, SELFIDLIST_NUMBER, 0, selfid, 0, cur_selfid};
static struct record r_exclusion = {0, EXCLUSION_ZONE_NUMBER, 0, exclusionzone, 0, 0};

static struct record *records[] = {
    &r_pins, &r_settings, &r_status, &r_label, &r_selhist_in, &r_selhist_out, &r_idbook, &r_link,
    &r_phonebook, &r_channel, &r_scantable, &r_selfid, &r_exclusion, 0
};

static int laid_out;

static int lay_table(struct element *e, int offset)
{
    for (; e && e->name; e++) {
        e->offset = offset;
        offset += e->size;
    }
    return offset;
}

/* Gives every element its offset and every record type its size and base, in table order, and
 * starts with an erased image and erased current records (the tables fit MAX_RECORD and E2_BYTES). */
static void layout(void)
{
    int base = 0, i;
    if (laid_out)
        return;
    for (i = 0; records[i]; i++) {
        struct record *r = records[i];
        r->size = lay_table(r->elements2, lay_table(r->elements, 0));
        r->base = base;
        base += r->size * r->count;
        if (r->current)
            memset(r->current, 0xFF, MAX_RECORD);
    }
    memset(image, 0xFF, sizeof image);
    laid_out = 1;
}

static struct element *find(struct element *e, const char *name)
{
    for (; e->name; e++)
        if (e->name[0] && strcmp(e->name, name) == 0)
            return e;
    return 0;
}

static int load(struct record *r, int pos)
{
    layout();
    if (pos < 0 || pos >= r->count)
        return 0;
    memcpy(r->current, image + r->base + pos * r->size, r->size);
    return 1;
}

static int store(struct record *r, int pos)
{
    layout();
    if (pos < 0 || pos >= r->count)
        return 0;
    memcpy(image + r->base + pos * r->size, r->current, r->size);
    return 1;
}

/* Hands an element out: a string as its stored bytes, an integer as a value of width bytes. */
static void get_value(const unsigned char *at, const struct element *e, void *value, int width)
{
    unsigned int v = 0;
    int i;
    if (e->kind == STR) {
        memcpy(value, at, e->size);
        return;
    }
    for (i = e->size - 1; i >= 0; i--)
        v = (v << 8) | at[i];
    if (width == 1)
        *(unsigned char *)value = (unsigned char)v;
    else
        memcpy(value, &v, 4);
}

static void set_value(unsigned char *at, const struct element *e, const void *value, int width)
{
    unsigned int v = 0;
    int i;
    if (e->kind == STR) {
        const unsigned char *s = value;
        for (i = 0; i < e->size && s[i]; i++)
            at[i] = s[i];
        memset(at + i, 0, e->size - i);
        return;
    }
    if (width == 1)
        v = *(const unsigned char *)value;
    else
        memcpy(&v, value, 4);
    for (i = 0; i < e->size; i++, v >>= 8)
        at[i] = (unsigned char)v;
}

static int get_element(struct element *table, struct record *r, const char *name, void *value,
    int width)
{
    struct element *e = find(table, name);
    layout();
    if (!e)
        return 0;
    get_value(r->current + e->offset, e, value, width);
    return 1;
}

static int set_element(struct element *table, struct record *r, const char *name,
    const void *value, int width)
{
    struct element *e = find(table, name);
    layout();
    if (!e)
        return 0;
    set_value(r->current + e->offset, e, value, width);
    return 1;
}

/* ---- Miscellaneous ---- */

int _GetE2MemoryMap(unsigned char *pSource)
{
    static const char hex[] = "0123456789ABCDEF";
    int i;
    layout();
    for (i = 0; i < E2_BYTES; i++) {
        pSource[2 * i] = hex[image[i] >> 4];
        pSource[2 * i + 1] = hex[image[i] & 15];
    }
    return 1;
}

static int nibble(char c)
{
    if (c >= '0' && c <= '9') return c - '0';
    if (c >= 'A' && c <= 'F') return c - 'A' + 10;
    if (c >= 'a' && c <= 'f') return c - 'a' + 10;
    return -1;
}

/* Takes exactly SizeofEntireE2() hex characters; anything else leaves the image as it was. */
int _SetE2MemoryMap(const char *pSource)
{
    static unsigned char next[E2_BYTES];
    int i;
    layout();
    if (strlen(pSource) != E2_CHARS)
        return 0;
    for (i = 0; i < E2_BYTES; i++) {
        int hi = nibble(pSource[2 * i]), lo = nibble(pSource[2 * i + 1]);
        if (hi < 0 || lo < 0)
            return 0;
        next[i] = (unsigned char)(hi << 4 | lo);
    }
    memcpy(image, next, sizeof image);
    return 1;
}

/* ---- Tx/Rx pins, status and settings ---- */

int _ReadTxcvrPins(void) { return load(&r_pins, 0); }
int _WriteTxcvrPins(void) { return store(&r_pins, 0); }
int _GetTxcvrPinsElement(const char *pElement, void *NewValue)
{ return get_element(pins, &r_pins, pElement, NewValue, 4); }
int _SetTxcvrPinsElement(const char *pElement, const void *NewValue)
{ return set_element(pins, &r_pins, pElement, NewValue, 4); }

int _ReadTxcvrStatus(void) { return load(&r_status, 0); }
int _WriteTxcvrStatus(void) { return store(&r_status, 0); }
int _GetTxcvrStatusElement(const char *pElement, void *NewValue)
{ return get_element(status, &r_status, pElement, NewValue, 4); }
int _SetTxcvrStatusElement(const char *pElement, const void *NewValue)
{ return set_element(status, &r_status, pElement, NewValue, 4); }

int _ReadTxcvrSettings(void) { return load(&r_settings, 0); }
int _WriteTxcvrSettings(void) { return store(&r_settings, 0); }
int _GetTxcvrSettingsElement(const char *pElement, void *NewValue)
{ return get_element(settings, &r_settings, pElement, NewValue, 4); }
int _SetTxcvrSettingsElement(const char *pElement, const void *NewValue)
{ return set_element(settings, &r_settings, pElement, NewValue, 4); }
int _GetTxcvrSettingsMenuLockElement(const char *pElement, unsigned char *NewValue)
{ return get_element(menulocks, &r_settings, pElement, NewValue, 1); }
int _SetTxcvrSettingsMenuLockElement(const char *pElement, const unsigned char *NewValue)
{ return set_element(menulocks, &r_settings, pElement, NewValue, 1); }

/* ---- Channel labels: the whole label is the record ---- */

int _GetMaxChannelLabels(void) { return LABEL_NUMBER; }
int _ReadChannelLabel(int E2Position) { return load(&r_label, E2Position); }
int _WriteChannelLabel(int E2Position) { return store(&r_label, E2Position); }
int _GetChannelLabel(unsigned char *NewValue)
{
    layout();
    get_value(r_label.current, channellabel, NewValue, 4);
    return 1;
}
int _SetChannelLabel(const unsigned char *NewValue)
{
    layout();
    set_value(r_label.current, channellabel, NewValue, 4);
    return 1;
}

/* ---- Selcall history ---- */

int _ReadSelcallHistoryInBox(int E2Position) { return load(&r_selhist_in, E2Position); }
int _WriteSelcallHistoryInBox(int E2Position) { return store(&r_selhist_in, E2Position); }
int _ReadSelcallHistoryOutBox(int E2Position) { return load(&r_selhist_out, E2Position); }
int _WriteSelcallHistoryOutBox(int E2Position) { return store(&r_selhist_out, E2Position); }
int _GetSelcallHistoryElement(const char *pElement, void *NewValue)
{ return get_element(selcallhistory, &r_selhist_in, pElement, NewValue, 4); }
int _SetSelcallHistoryElement(const char *pElement, const void *NewValue)
{ return set_element(selcallhistory, &r_selhist_in, pElement, NewValue, 4); }

/* ---- ID book and phone book ---- */

int _GetMaxIDBookEntries(void) { return IDLIST_NUMBER; }
int _ReadIDBookEntry(int E2Position) { return load(&r_idbook, E2Position); }
int _WriteIDBookEntry(int E2Position) { return store(&r_idbook, E2Position); }
int _GetIDBookEntryElement(const char *pElement, void *NewValue)
{ return get_element(idbook, &r_idbook, pElement, NewValue, 4); }
int _SetIDBookEntryElement(const char *pElement, const void *NewValue)
{ return set_element(idbook, &r_idbook, pElement, NewValue, 4); }

int _GetMaxPhoneBookEntries(void) { return PHONELIST_NUMBER; }
int _ReadPhoneBookEntry(int E2Position) { return load(&r_phonebook, E2Position); }
int _WritePhoneBookEntry(int E2Position) { return store(&r_phonebook, E2Position); }
int _GetPhoneBookEntryElement(const char *pElement, unsigned char *NewValue)
{ return get_element(phonebook, &r_phonebook, pElement, NewValue, 1); }
int _SetPhoneBookEntryElement(const char *pElement, const unsigned char *NewValue)
{ return set_element(phonebook, &r_phonebook, pElement, NewValue, 1); }

/* ---- Channels ---- */

int _ReadChannel(int E2Position) { return load(&r_channel, E2Position); }
int _WriteChannel(int E2Position) { return store(&r_channel, E2Position); }
int _GetChannelElement(const char *pElement, void *NewValue)
{ return get_element(channel, &r_channel, pElement, NewValue, 4); }
int _SetChannelElement(const char *pElement, const void *NewValue)
{ return set_element(channel, &r_channel, pElement, NewValue, 4); }

/* ---- Scan tables: slot index -> channel index ---- */

static struct element scanslot = {"", 2, INT, 0};

int _GetMaxScanTables(void) { return SCANTABLE_NUMBER; }
int _ReadScanTable(int E2Position) { return load(&r_scantable, E2Position); }
int _WriteScanTable(int E2Position) { return store(&r_scantable, E2Position); }
int _GetScanTableElement(int index, int *NewValue)
{
    layout();
    if (index < 0 || index >= SCANTABLESLOTS)
        return 0;
    get_value(r_scantable.current + index * scanslot.size, &scanslot, NewValue, 4);
    return 1;
}
int _SetScanTableElement(int index, const int *NewValue)
{
    layout();
    if (index < 0 || index >= SCANTABLESLOTS)
        return 0;
    set_value(r_scantable.current + index * scanslot.size, &scanslot, NewValue, 4);
    return 1;
}

/* ---- Self IDs and the ID book's links to them (one link per ID book slot) ---- */

int _GetMaxSelfIDEntries(void) { return SELFIDLIST_NUMBER; }
int _ReadSelfIDBookEntry(int E2Position) { return load(&r_selfid, E2Position); }
int _WriteSelfIDBookEntry(int E2Position) { return store(&r_selfid, E2Position); }
int _GetSelfIDBookEntryElement(const char *pElement, void *NewValue)
{ return get_element(selfid, &r_selfid, pElement, NewValue, 4); }
int _SetSelfIDBookEntryElement(const char *pElement, const void *NewValue)
{ return set_element(selfid, &r_selfid, pElement, NewValue, 4); }

int _ReadLinkToSelfID(int E2Position) { return load(&r_link, E2Position); }
int _WriteLinkToSelfID(int E2Position) { return store(&r_link, E2Position); }
int _GetLinkToSelfIDElement(const char *pElement, int *NewValue)
{ return get_element(linktoselfid, &r_link, pElement, NewValue, 4); }
int _SetLinkToSelfIDElement(const char *pElement, const int *NewValue)
{ return set_element(linktoselfid, &r_link, pElement, NewValue, 4); }

/* ---- Exclusion zones: element 0 is the low, 1 the high frequency, kept in the image ---- */

static unsigned char *zone_element(int index, int element)
{
    layout();
    if (index < 0 || index >= EXCLUSION_ZONE_NUMBER || element < 0 || element > 1)
        return 0;
    return image + r_exclusion.base + index * r_exclusion.size + exclusionzone[element].offset;
}

int _GetExclusionZoneElement(int index, int element, int *NewValue)
{
    unsigned char *at = zone_element(index, element);
    if (!at)
        return 0;
    get_value(at, &exclusionzone[element], NewValue, 4);
    return 1;
}

int _SetExclusionZoneElement(int index, int element, const int *NewValue)
{
    unsigned char *at = zone_element(index, element);
    if (!at)
        return 0;
    set_value(at, &exclusionzone[element], NewValue, 4);
    return 1;
}
