/*
 * masterrd.c - a stand-in for the card reader's native library "MasterRD.dll".
 *
 * It simulates one serial MIFARE reader and the card described by a card file,
 * so that Padrón and its tests can run where no reader is attached. It is
 * written from what the program's callers need (src/MasterRD.vb), not from any
 * vendor's source. Build it with `make` in this folder: libMasterRD.so. Mono
 * resolves Lib "MasterRD.dll" to libMasterRD.so when that file is beside the
 * program's .exe or in a folder listed in LD_LIBRARY_PATH.
 *
 * Every function returns 0 on success and nonzero on failure. The device
 * number (icdev) is accepted whatever its value: there is one reader.
 *
 * The port: rf_init_com(port, baud) opens it (port must be > 0, baud one of
 * 9600 19200 38400 57600 115200); rf_ClosePort closes it. While it is closed
 * every other call fails, rf_beep and rf_light included. rf_init_type chooses
 * ISO 15693 (0x31) or ISO 14443A (0x41, the mode after opening); changing the
 * mode resets the card (it must be requested and selected again).
 *
 * The card: the environment variable MASTERRD_TARJETA names the card file. It
 * is read again at every call, so a card can be placed, swapped or taken away
 * while the program runs; an unset variable, a missing file or an invalid
 * file means no card in the field (an invalid file is reported once on
 * stderr). Writes go back to the file at once. Format (plain text):
 *
 *   # lines starting with '#' and blank lines are ignored
 *   MIFARE 1A2B3C4D                        first line: type and hex bytes
 *   1A2B3C4D400804006263646566676869       then one line per block, in order:
 *   ...                                    32 hex digits (16 bytes) each
 *
 *   MIFARE <4-byte UID>  MIFARE Classic 1K: up to 64 block lines (0..63).
 *                        Blocks 3, 7, ..., 63 are sector trailers: key A
 *                        (bytes 0-5), access bytes (6-9), key B (10-15).
 *   NFC <7-byte UID>     NFC / Ultralight-like: up to 16 block lines (0..15).
 *   ISO15693 <bytes>     ISO 15693 tag: the bytes that an inventory returns
 *                        (e.g. 9); no block lines.
 *
 * Spaces inside hex are allowed. Missing block lines read as zeros (writing
 * such a block appends the lines up to it); comments are kept on write.
 *
 * The 14443A card states: rf_request (0x26 or 0x52) makes a present MIFARE or
 * NFC card ready and gives its type (0x0004 Classic 1K, 0x0044 NFC).
 * rf_anticoll (ready card) gives the UID and length 4 (an NFC card gives its
 * first cascade level: 0x88 and UID bytes 0-2). rf_select (MIFARE, the same 4
 * UID bytes) selects it, Size 0x08; rf_ul_select (NFC) selects it and gives 7
 * UID bytes. rf_M1_authentication2 (selected MIFARE card; 0x60 key A, 0x61 key
 * B) checks the 6 key bytes against the trailer of the block's sector; on
 * failure the card goes back to idle, on success that sector is authenticated.
 * rf_M1_read / rf_M1_write move 16 bytes of one block: on MIFARE the block's
 * sector must be authenticated, block 0 cannot be written, a trailer reads
 * with key A as zeros; on NFC a selected card needs no authentication. Any
 * call finding no card, or another UID, resets the card state.
 *
 * rf_beep and rf_light print what they were asked on stderr
 * ("MasterRD: beep 5", "MasterRD: LED 2").
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define ENV_CARD "MASTERRD_TARJETA"
#define MAX_FILE 65536
#define MAX_BLOCKS 64

enum { OK = 0, ERR_PORT = 1, ERR_PARAM = 2, ERR_NOCARD = 3, ERR_STATE = 4, ERR_AUTH = 5, ERR_FILE = 6 };
enum { NONE, MIFARE, NFC, ISO15693 };
enum { IDLE, READY, ACTIVE, AUTHENTICATED };

struct card {
    int type;
    unsigned char uid[32];
    int uidlen;
    unsigned char block[MAX_BLOCKS][16];
    int nblocks;              /* how many blocks the card has */
};

static int port_open = 0;
static int mode = 0x41;
static int state = IDLE;
static unsigned char cur_uid[32];
static int cur_uidlen = 0;
static int auth_sector = -1;

static void reset_card(void) { state = IDLE; cur_uidlen = 0; auth_sector = -1; }

static int hexval(int c)
{
    if (c >= '0' && c <= '9') return c - '0';
    c = toupper(c);
    if (c >= 'A' && c <= 'F') return c - 'A' + 10;
    return -1;
}

/* Parses hex digits (spaces allowed) into out; returns the byte count or -1. */
static int parse_hex(const char *s, unsigned char *out, int max)
{
    int n = 0, hi = -1;
    for (; *s; s++) {
        if (isspace((unsigned char)*s)) continue;
        int v = hexval((unsigned char)*s);
        if (v < 0) return -1;
        if (hi < 0) { hi = v; continue; }
        if (n >= max) return -1;
        out[n++] = (unsigned char)(hi << 4 | v);
        hi = -1;
    }
    return hi < 0 ? n : -1;
}

/* Reads the whole card file; returns a malloc'd text or NULL. */
static char *read_file(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    char *buf = malloc(MAX_FILE + 1);
    size_t n = buf ? fread(buf, 1, MAX_FILE + 1, f) : 0;
    fclose(f);
    if (!buf || n > MAX_FILE) { free(buf); return NULL; }
    buf[n] = 0;
    return buf;
}

static int is_content(const char *line)
{
    while (isspace((unsigned char)*line)) line++;
    return *line && *line != '#';
}

static void complain(const char *path, const char *why)
{
    static char last[512];
    char msg[512];
    snprintf(msg, sizeof msg, "MasterRD: card file %s: %s (no card)", path, why);
    if (strcmp(msg, last) != 0) {
        fprintf(stderr, "%s\n", msg);
        strcpy(last, msg);
    }
}

/* Loads the card in the field; returns 0 when there is none. */
static int load_card(struct card *c)
{
    memset(c, 0, sizeof *c);
    const char *path = getenv(ENV_CARD);
    if (!path || !*path) return 0;
    char *text = read_file(path);
    if (!text) return 0;
    int line_no = 0, ok = 1;
    char *save = NULL;
    for (char *line = strtok_r(text, "\n", &save); line && ok; line = strtok_r(NULL, "\n", &save)) {
        line[strcspn(line, "\r")] = 0;
        if (!is_content(line)) continue;
        if (line_no++ == 0) {
            char word[16] = "";
            int skip = 0;
            if (sscanf(line, " %15s %n", word, &skip) < 1) { ok = 0; break; }
            if (!strcasecmp(word, "MIFARE")) { c->type = MIFARE; c->nblocks = 64; }
            else if (!strcasecmp(word, "NFC")) { c->type = NFC; c->nblocks = 16; }
            else if (!strcasecmp(word, "ISO15693")) { c->type = ISO15693; c->nblocks = 0; }
            else { complain(path, "unknown card type"); ok = 0; break; }
            c->uidlen = parse_hex(line + skip, c->uid, sizeof c->uid);
            if ((c->type == MIFARE && c->uidlen != 4) || (c->type == NFC && c->uidlen != 7) || c->uidlen < 1) {
                complain(path, "bad UID"); ok = 0;
            }
        } else {
            int b = line_no - 2;
            if (b >= c->nblocks) { complain(path, "too many block lines"); ok = 0; }
            else if (parse_hex(line, c->block[b], 16) != 16) { complain(path, "block line is not 32 hex digits"); ok = 0; }
        }
    }
    free(text);
    if (line_no == 0) complain(path, "empty");
    if (!ok || line_no == 0) { memset(c, 0, sizeof *c); return 0; }
    return 1;
}

/* Writes block b of the card file, keeping the other lines as they are. */
static int save_block(int b, const unsigned char *data)
{
    const char *path = getenv(ENV_CARD);
    char *text = path ? read_file(path) : NULL;
    if (!text) return ERR_FILE;
    size_t nlines = 1;
    for (const char *q = text; *q; q++) nlines += *q == '\n';
    char *out = malloc(strlen(text) + (nlines + (size_t)b + 2) * 34);
    if (!out) { free(text); return ERR_FILE; }
    char hex[34];
    for (int i = 0; i < 16; i++) sprintf(hex + 2 * i, "%02X", data[i]);
    size_t o = 0;
    int content = 0;           /* content lines seen: the header, then blocks */
    char *p = text;
    while (*p) {
        char *end = strchr(p, '\n');
        size_t len = end ? (size_t)(end - p) : strlen(p);
        char saved = p[len];
        p[len] = 0;
        if (is_content(p) && content++ == b + 1) o += (size_t)sprintf(out + o, "%s\n", hex);
        else o += (size_t)sprintf(out + o, "%s\n", p);
        p[len] = saved;
        p += len + (end ? 1 : 0);
    }
    for (; content <= b + 1; content++)
        o += (size_t)sprintf(out + o, "%s\n", content == b + 1 ? hex : "00000000000000000000000000000000");
    free(text);
    FILE *f = fopen(path, "wb");
    int rc = f && fwrite(out, 1, o, f) == o ? OK : ERR_FILE;
    if (f && fclose(f) != 0) rc = ERR_FILE;
    free(out);
    return rc;
}

/* The card still in the field and the same one that was requested. */
static int same_card(struct card *c)
{
    if (!load_card(c) || c->uidlen != cur_uidlen || memcmp(c->uid, cur_uid, (size_t)cur_uidlen) != 0) {
        reset_card();
        return 0;
    }
    return 1;
}

int rf_init_com(int port, int baud)
{
    if (port <= 0) return ERR_PARAM;
    if (baud != 9600 && baud != 19200 && baud != 38400 && baud != 57600 && baud != 115200) return ERR_PARAM;
    port_open = 1;
    mode = 0x41;
    reset_card();
    return OK;
}

int rf_ClosePort(void)
{
    port_open = 0;
    reset_card();
    return OK;
}

int rf_init_type(unsigned short icdev, unsigned char type)
{
    (void)icdev;
    if (!port_open) return ERR_PORT;
    if (type != 0x31 && type != 0x41) return ERR_PARAM;
    if (type != mode) reset_card();
    mode = type;
    return OK;
}

int rf_request(unsigned short icdev, unsigned char model, unsigned short *tagtype)
{
    struct card c;
    (void)icdev;
    if (!port_open) return ERR_PORT;
    if (mode != 0x41 || (model != 0x26 && model != 0x52)) return ERR_PARAM;
    reset_card();
    if (!load_card(&c) || (c.type != MIFARE && c.type != NFC)) return ERR_NOCARD;
    memcpy(cur_uid, c.uid, (size_t)c.uidlen);
    cur_uidlen = c.uidlen;
    state = READY;
    if (tagtype) *tagtype = c.type == MIFARE ? 0x0004 : 0x0044;
    return OK;
}

int rf_anticoll(unsigned short icdev, unsigned char bcnt, unsigned char *snr, unsigned char *len)
{
    struct card c;
    (void)icdev; (void)bcnt;
    if (!port_open) return ERR_PORT;
    if (state != READY || !same_card(&c)) return ERR_NOCARD;
    if (c.type == MIFARE) memcpy(snr, c.uid, 4);
    else { snr[0] = 0x88; memcpy(snr + 1, c.uid, 3); }
    *len = 4;
    return OK;
}

int rf_select(unsigned short icdev, unsigned char *snr, unsigned char snrlen, unsigned char *size)
{
    struct card c;
    (void)icdev;
    if (!port_open) return ERR_PORT;
    if (state != READY || !same_card(&c)) return ERR_NOCARD;
    if (c.type != MIFARE || snrlen != 4 || memcmp(snr, c.uid, 4) != 0) return ERR_STATE;
    state = ACTIVE;
    auth_sector = -1;
    if (size) *size = 0x08;
    return OK;
}

int rf_ul_select(unsigned short icdev, unsigned char *snr, unsigned char *len)
{
    struct card c;
    (void)icdev;
    if (!port_open) return ERR_PORT;
    if (state != READY || !same_card(&c)) return ERR_NOCARD;
    if (c.type != NFC) return ERR_STATE;
    memcpy(snr, c.uid, 7);
    *len = 7;
    state = ACTIVE;
    return OK;
}

int rf_M1_authentication2(unsigned short icdev, unsigned char authmode, unsigned char block, unsigned char *key)
{
    struct card c;
    (void)icdev;
    if (!port_open) return ERR_PORT;
    if ((authmode != 0x60 && authmode != 0x61) || block > 63) return ERR_PARAM;
    if (state < ACTIVE || !same_card(&c)) { reset_card(); return ERR_NOCARD; }
    const unsigned char *trailer = c.block[block / 4 * 4 + 3];
    if (c.type != MIFARE || memcmp(key, trailer + (authmode == 0x60 ? 0 : 10), 6) != 0) {
        reset_card();
        return ERR_AUTH;
    }
    state = AUTHENTICATED;
    auth_sector = block / 4;
    return OK;
}

/* Checks that block may be read or written now. */
static int block_ready(struct card *c, unsigned char block)
{
    if (!port_open) return ERR_PORT;
    if (state < ACTIVE || !same_card(c)) return ERR_NOCARD;
    if (block >= c->nblocks) return ERR_PARAM;
    if (c->type == MIFARE && (state != AUTHENTICATED || block / 4 != auth_sector)) return ERR_AUTH;
    return OK;
}

int rf_M1_read(unsigned short icdev, unsigned char block, unsigned char *data, unsigned char *len)
{
    struct card c;
    (void)icdev;
    int rc = block_ready(&c, block);
    if (rc) return rc;
    memcpy(data, c.block[block], 16);
    if (c.type == MIFARE && block % 4 == 3) memset(data, 0, 6);
    *len = 16;
    return OK;
}

int rf_M1_write(unsigned short icdev, unsigned char block, unsigned char *data)
{
    struct card c;
    (void)icdev;
    int rc = block_ready(&c, block);
    if (rc) return rc;
    if (c.type == MIFARE && block == 0) return ERR_PARAM;
    return save_block(block, data);
}

int rf_beep(unsigned short icdev, unsigned char msec)
{
    (void)icdev;
    if (!port_open) return ERR_PORT;
    fprintf(stderr, "MasterRD: beep %u\n", msec);
    return OK;
}

int rf_light(unsigned short icdev, unsigned char color)
{
    (void)icdev;
    if (!port_open) return ERR_PORT;
    fprintf(stderr, "MasterRD: LED %u\n", color);
    return OK;
}

int ISO15693_Inventory(unsigned short icdev, unsigned char *data, unsigned char *len)
{
    struct card c;
    (void)icdev;
    if (!port_open) return ERR_PORT;
    if (mode != 0x31) return ERR_PARAM;
    if (!load_card(&c) || c.type != ISO15693) return ERR_NOCARD;
    memcpy(data, c.uid, (size_t)c.uidlen);
    *len = (unsigned char)c.uidlen;
    return OK;
}
