/*
 * dbase_odbc.c - a stand-in for the Microsoft dBASE ODBC driver ("Microsoft dBASE Driver (*.dbf)"),
 * written for DBExpose's tests and runs under Mono and unixODBC on Linux. It is not that driver.
 *
 * It reads and writes dBase III .dbf files (field types C, N, D, L; others are read as text) in the
 * folder named by Dbq= and supports only these statements, as C_DBIO_dBase and dBaseGetColumns
 * build them:
 *   SELECT * FROM [NAME]
 *   INSERT INTO [NAME] ([A], [B]) VALUES (...)
 *   UPDATE [NAME] SET [A] = ... [WHERE ...]
 *   DELETE FROM [NAME] [WHERE ...]
 * NAME is the file name without .dbf, in any case. A WHERE clause is column = value comparisons
 * joined by AND. Values are 'strings' ('' for a quote), numbers, #dates# (M/D/YYYY or YYYY-MM-DD,
 * any time part ignored), True/False, Null and ? parameters (bound text, double, date or bit, as
 * OdbcCommandBuilder sends them). SQLPrepare only reads a SELECT to describe its result; the result
 * names its table, which OdbcCommandBuilder needs. Text is Latin-1 in the file. Backslashes in Dbq
 * become slashes. No indexes, memo files, locking or transactions.
 * Only the ODBC entry points that unixODBC calls on behalf of Mono's System.Data.Odbc are here
 * (Mono calls the W functions; the driver manager itself calls SQLSetConnectAttr and SQLGetStmtAttr,
 * and reports a driver's errors only if it has both SQLGetDiagRecW and SQLGetDiagFieldW).
 */
#include <ctype.h>
#include <stdarg.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>
#include <sql.h>
#include <sqlext.h>
#include <sqlucode.h>

#define MAXF 256
#define PREFIX "[dbase_odbc stub][ODBC dBase Driver] "

typedef struct { char state[6]; char msg[600]; int set; } diag_t;
typedef struct { diag_t d; } env_t;
typedef struct { diag_t d; char dir[1024]; } dbc_t;
typedef struct { char name[12]; char type; int len, dec, off; } fld_t;
typedef struct {
    char path[1300]; unsigned char *buf; long size;
    int nrec, hdrlen, reclen, nf; fld_t f[MAXF];
} dbf_t;
typedef struct { SQLSMALLINT ctype; SQLPOINTER v; SQLLEN *ind; } par_t;   /* a bound ? parameter */
typedef struct {
    diag_t d; dbc_t *dbc;
    dbf_t *t; int *rows, nrows, cur;   /* result set of a SELECT; t == NULL when none */
    char table[300];                   /* the table the result set comes from */
    SQLLEN rowcount;
    int gd_col; long gd_off; int gd_done;
    par_t par[MAXF]; int npar;
} stmt_t;

enum { T_END, T_WORD, T_NAME, T_STR, T_NUM, T_DATE, T_PUNCT, T_PARAM };
typedef struct { const char *p; int kind; char text[1024]; stmt_t *s; int np; } lex_t;
enum { V_NULL, V_STR, V_NUM, V_DATE, V_BOOL };
typedef struct { int kind; char text[1024]; } val_t;
typedef struct { char col[MAXF][64]; val_t v[MAXF]; int fi[MAXF], n; } list_t;   /* fi: field index */

/* ---------- diagnostics ---------- */

static SQLRETURN err(void *h, const char *state, const char *fmt, ...)
{
    diag_t *d = (diag_t *)h;
    va_list ap;
    char tmp[500];
    va_start(ap, fmt);
    vsnprintf(tmp, sizeof tmp, fmt, ap);
    va_end(ap);
    snprintf(d->state, sizeof d->state, "%s", state);
    snprintf(d->msg, sizeof d->msg, PREFIX "%s", tmp);
    d->set = 1;
    return SQL_ERROR;
}

static void clear(void *h) { ((diag_t *)h)->set = 0; }

/* ---------- UTF-16 <-> Latin-1 ---------- */

static char *from_w(const SQLWCHAR *w, long n)
{
    long i;
    char *s;
    if (!w) n = 0;
    else if (n == SQL_NTS) for (n = 0; w[n]; n++) ;
    s = malloc(n + 1);
    for (i = 0; i < n; i++) s[i] = w[i] < 256 ? (char)w[i] : '?';
    s[n] = 0;
    return s;
}

/* Writes s into a UTF-16 buffer of buflen bytes; returns the full length in bytes. */
static long to_w(const char *s, SQLWCHAR *out, long buflen)
{
    long n = strlen(s), cap = buflen / 2 - 1, i;
    if (out && cap >= 0) {
        for (i = 0; i < n && i < cap; i++) out[i] = (unsigned char)s[i];
        out[i] = 0;
    }
    return n * 2;
}

/* ---------- dBase files ---------- */

static void free_dbf(dbf_t *t) { if (t) { free(t->buf); free(t); } }

/* Loads <dir>/<name>.dbf (file name matched in any case); NULL and a diagnostic when missing. */
static dbf_t *load_dbf(stmt_t *s, const char *name)
{
    DIR *dd;
    struct dirent *e;
    char want[300];
    dbf_t *t;
    FILE *fp;
    int i;

    snprintf(want, sizeof want, "%s.dbf", name);
    t = calloc(1, sizeof *t);
    if ((dd = opendir(s->dbc->dir)) != NULL) {
        while ((e = readdir(dd)) != NULL)
            if (strcasecmp(e->d_name, want) == 0) {
                snprintf(t->path, sizeof t->path, "%s/%s", s->dbc->dir, e->d_name);
                break;
            }
        closedir(dd);
    }
    if (!t->path[0] || !(fp = fopen(t->path, "rb"))) {
        free(t);
        err(s, "42S02", "The Microsoft Jet database engine could not find the object '%s'. "
            "Make sure the object exists and that you spell its name and the path name correctly.", name);
        return NULL;
    }
    fseek(fp, 0, SEEK_END);
    t->size = ftell(fp);
    fseek(fp, 0, SEEK_SET);
    t->buf = malloc(t->size + 1);
    if (fread(t->buf, 1, t->size, fp) != (size_t)t->size) t->size = 0;
    fclose(fp);
    if (t->size < 33) goto bad;
    t->nrec = t->buf[4] | t->buf[5] << 8 | t->buf[6] << 16 | t->buf[7] << 24;
    t->hdrlen = t->buf[8] | t->buf[9] << 8;
    t->reclen = t->buf[10] | t->buf[11] << 8;
    if (t->hdrlen > t->size || t->reclen < 1) goto bad;
    if (t->nrec > (t->size - t->hdrlen) / t->reclen) t->nrec = (t->size - t->hdrlen) / t->reclen;
    for (i = 32; i + 32 <= t->hdrlen && t->buf[i] != 0x0D && t->nf < MAXF; i += 32) {
        fld_t *f = &t->f[t->nf];
        memcpy(f->name, t->buf + i, 11);
        f->name[11] = 0;
        f->type = toupper(t->buf[i + 11]);
        f->len = t->buf[i + 16];
        f->dec = t->buf[i + 17];
        f->off = t->nf ? t->f[t->nf - 1].off + t->f[t->nf - 1].len : 1;
        t->nf++;
    }
    return t;
bad:
    err(s, "HY000", "'%s' is not a dBase file.", t->path);
    free_dbf(t);
    return NULL;
}

static int save_dbf(stmt_t *s, dbf_t *t)
{
    time_t now = time(NULL);
    struct tm *tm = localtime(&now);
    long n = t->hdrlen + (long)t->nrec * t->reclen;
    FILE *fp = fopen(t->path, "wb");
    if (!fp) return err(s, "HY000", "Cannot write '%s'.", t->path), -1;
    t->buf[1] = tm->tm_year; t->buf[2] = tm->tm_mon + 1; t->buf[3] = tm->tm_mday;
    t->buf[4] = t->nrec; t->buf[5] = t->nrec >> 8; t->buf[6] = t->nrec >> 16; t->buf[7] = t->nrec >> 24;
    fwrite(t->buf, 1, n, fp);
    fputc(0x1A, fp);
    fclose(fp);
    return 0;
}

static unsigned char *rec(dbf_t *t, int i) { return t->buf + t->hdrlen + (long)i * t->reclen; }

static int find_field(dbf_t *t, const char *name)
{
    int i;
    for (i = 0; i < t->nf; i++) if (strcasecmp(t->f[i].name, name) == 0) return i;
    return -1;
}

/* The text of a field as the reader sees it; returns 0 for NULL (blank N, D, L). */
static int field_text(dbf_t *t, unsigned char *r, int i, char *out)
{
    fld_t *f = &t->f[i];
    int n = f->len, k = 0;
    const char *p = (const char *)r + f->off;
    if (f->type == 'L') {
        if (*p && strchr("TtYy", *p)) { strcpy(out, "1"); return 1; }
        if (*p && strchr("FfNn", *p)) { strcpy(out, "0"); return 1; }
        return 0;   /* '?' or blank */
    }
    while (n > 0 && (p[n - 1] == ' ' || p[n - 1] == 0)) n--;
    if (f->type != 'C') while (k < n && p[k] == ' ') k++;
    memcpy(out, p + k, n - k);
    out[n - k] = 0;
    if (f->type == 'D') {
        if (n - k != 8) return 0;
        snprintf(out, 16, "%.4s-%.2s-%.2s", p + k, p + k + 4, p + k + 6);
    }
    return f->type == 'C' || n > k;
}

/* ---------- SQL ---------- */

static int next(lex_t *l)
{
    const char *p = l->p;
    int n = 0;
    while (isspace((unsigned char)*p)) p++;
    l->kind = T_END;
    l->text[0] = 0;
    if (!*p) { l->p = p; return T_END; }
    if (*p == '[') {
        for (p++; *p && *p != ']'; p++) if (n < 1000) l->text[n++] = *p;
        if (*p) p++;
        l->kind = T_NAME;
    } else if (*p == '\'') {
        for (p++; *p; p++) {
            if (*p == '\'' && p[1] == '\'') p++;
            else if (*p == '\'') break;
            if (n < 1000) l->text[n++] = *p;
        }
        if (*p) p++;
        l->kind = T_STR;
    } else if (*p == '#') {
        for (p++; *p && *p != '#'; p++) if (n < 1000) l->text[n++] = *p;
        if (*p) p++;
        l->kind = T_DATE;
    } else if (isdigit((unsigned char)*p) || ((*p == '-' || *p == '+' || *p == '.') && (isdigit((unsigned char)p[1]) || p[1] == '.'))) {
        char *end;
        strtod(p, &end);
        n = end - p < 1000 ? end - p : 1000;
        memcpy(l->text, p, n);
        p = end;
        l->kind = T_NUM;
    } else if (*p == '?') {
        p++;
        l->kind = T_PARAM;
    } else if (isalpha((unsigned char)*p) || *p == '_') {
        while ((isalnum((unsigned char)*p) || *p == '_' || *p == '$') && n < 1000) l->text[n++] = *p++;
        l->kind = T_WORD;
    } else {
        l->text[n++] = *p++;
        l->kind = T_PUNCT;
    }
    l->text[n] = 0;
    l->p = p;
    return l->kind;
}

static int is_kw(lex_t *l, const char *kw) { return l->kind == T_WORD && strcasecmp(l->text, kw) == 0; }
static int is_p(lex_t *l, char c) { return l->kind == T_PUNCT && l->text[0] == c; }

static int take_name(lex_t *l, char *out, int size)
{
    if (l->kind != T_WORD && l->kind != T_NAME) return 0;
    snprintf(out, size, "%s", l->text);
    next(l);
    return 1;
}

/* The value bound to parameter i, as a literal would give it; 0 when none is bound. */
static int param(stmt_t *s, int i, val_t *v)
{
    par_t *p = &s->par[i < s->npar ? i : 0];
    char *w;
    if (i >= s->npar || !p->v) return 0;
    if (p->ind && *p->ind == SQL_NULL_DATA) { v->kind = V_NULL; return 1; }
    switch (p->ctype) {
    case SQL_C_WCHAR:
        w = from_w(p->v, !p->ind || *p->ind == SQL_NTS ? SQL_NTS : *p->ind / 2);
        snprintf(v->text, sizeof v->text, "%s", w);
        free(w);
        v->kind = V_STR;
        return 1;
    case SQL_C_DOUBLE:
        snprintf(v->text, sizeof v->text, "%.15g", *(double *)p->v);
        v->kind = V_NUM;
        return 1;
    case SQL_C_BIT:
        strcpy(v->text, *(unsigned char *)p->v ? "T" : "F");
        v->kind = V_BOOL;
        return 1;
    case SQL_C_TYPE_DATE: {
        DATE_STRUCT *d = p->v;
        snprintf(v->text, sizeof v->text, "%04d-%02d-%02d", d->year, d->month, d->day);
        v->kind = V_DATE;
        return 1;
    }
    default:
        return 0;
    }
}

static int take_value(lex_t *l, val_t *v)
{
    if (l->kind == T_PARAM) {
        if (!param(l->s, l->np++, v)) return 0;
        next(l);
        return 1;
    }
    if (l->kind == T_STR) v->kind = V_STR;
    else if (l->kind == T_NUM) v->kind = V_NUM;
    else if (l->kind == T_DATE) v->kind = V_DATE;
    else if (is_kw(l, "NULL")) v->kind = V_NULL;
    else if (is_kw(l, "TRUE") || is_kw(l, "YES") || is_kw(l, "ON")) { v->kind = V_BOOL; strcpy(l->text, "T"); }
    else if (is_kw(l, "FALSE") || is_kw(l, "NO") || is_kw(l, "OFF")) { v->kind = V_BOOL; strcpy(l->text, "F"); }
    else return 0;
    strcpy(v->text, l->text);
    next(l);
    return 1;
}

/* column = value [AND column = value ...] (WHERE) or [, ...] (SET) */
static int take_pairs(lex_t *l, list_t *w, const char *sep)
{
    do {
        if (w->n >= MAXF || !take_name(l, w->col[w->n], 64) || !is_p(l, '=')) return 0;
        next(l);
        if (!take_value(l, &w->v[w->n])) return 0;
        w->n++;
    } while ((sep[0] == ',' ? is_p(l, ',') : is_kw(l, sep)) && next(l));
    return 1;
}

static int at_end(lex_t *l)
{
    if (is_p(l, ';')) next(l);
    return l->kind == T_END;
}

/* Date text to YYYYMMDD; 0 when it is not a date. */
static int parse_date(const char *s, char *out)
{
    int y, m, d;
    if (sscanf(s, "%4d-%2d-%2d", &y, &m, &d) == 3 && strchr(s, '-')) ;
    else if (sscanf(s, "%d/%d/%d", &m, &d, &y) == 3) ;
    else if (strlen(s) == 8 && sscanf(s, "%4d%2d%2d", &y, &m, &d) == 3) ;
    else return 0;
    if (y < 100) y += y < 30 ? 2000 : 1900;
    if (m < 1 || m > 12 || d < 1 || d > 31 || y > 9999) return 0;
    sprintf(out, "%04d%02d%02d", y, m, d);
    return 1;
}

/* Writes a value in field f's dBase form to dst (f->len bytes); -1 and a diagnostic on s if it does not fit. */
static int to_field(void *s, fld_t *f, val_t *v, unsigned char *dst)
{
    char buf[1100];
    int n;
    memset(dst, ' ', f->len);
    if (v->kind == V_NULL || (v->kind != V_STR && !v->text[0]) || (f->type != 'C' && v->kind == V_STR && !v->text[0]))
        return 0;
    switch (f->type) {
    case 'N': case 'F': {
        char *end;
        double x = strtod(v->text, &end);
        if (v->kind == V_DATE || v->kind == V_BOOL || *end)
            return err(s, "22018", "Data type mismatch in criteria expression. (field '%s', value '%s')", f->name, v->text), -1;
        n = snprintf(buf, sizeof buf, "%*.*f", f->len, f->dec, x);
        if (n > f->len) return err(s, "22003", "Numeric field overflow. (field '%s', value '%s')", f->name, v->text), -1;
        memcpy(dst, buf, n);
        return 0;
    }
    case 'D':
        if (v->kind == V_NUM || v->kind == V_BOOL || !parse_date(v->text, buf))
            return err(s, "22018", "Data type mismatch in criteria expression. (field '%s', value '%s')", f->name, v->text), -1;
        memcpy(dst, buf, 8);
        return 0;
    case 'L':
        if (v->kind == V_BOOL) *dst = v->text[0];
        else if (v->kind == V_NUM) *dst = strtod(v->text, NULL) != 0 ? 'T' : 'F';
        else if (v->text[0] && strchr("TtYy", v->text[0])) *dst = 'T';
        else if (v->text[0] && strchr("FfNn", v->text[0])) *dst = 'F';
        else return err(s, "22018", "Data type mismatch in criteria expression. (field '%s', value '%s')", f->name, v->text), -1;
        return 0;
    default:
        n = strlen(v->text);
        memcpy(dst, v->text, n < f->len ? n : f->len);
        return 0;
    }
}

/* Does field i of record r equal v? Text compares without case, as Jet does. */
static int matches(dbf_t *t, unsigned char *r, int i, val_t *v)
{
    char a[300];
    unsigned char b[300];
    diag_t ignored;
    fld_t *f = &t->f[i];
    if (v->kind == V_NULL || !field_text(t, r, i, a)) return 0;   /* x = NULL is never true */
    if (f->type == 'N' || f->type == 'F') return v->kind == V_NUM && strtod(a, NULL) == strtod(v->text, NULL);
    if (f->type == 'C') return strcasecmp(a, v->text) == 0;
    if (to_field(&ignored, f, v, b)) return 0;
    if (f->type == 'L') return (*b == 'T') == (a[0] == '1');
    return memcmp(r + f->off, b, f->len) == 0;
}

static int check_cols(stmt_t *s, dbf_t *t, list_t *w, const char *table)
{
    int i;
    for (i = 0; i < w->n; i++)
        if ((w->fi[i] = find_field(t, w->col[i])) < 0)
            return err(s, "07002", "Too few parameters. Expected 1. (no field '%s' in table '%s')", w->col[i], table), -1;
    return 0;
}

static int where_ok(dbf_t *t, unsigned char *r, list_t *w)
{
    int i;
    for (i = 0; i < w->n; i++) if (!matches(t, r, w->fi[i], &w->v[i])) return 0;
    return 1;
}

static int set_field(stmt_t *s, dbf_t *t, unsigned char *r, list_t *a, int i)
{
    fld_t *f = &t->f[a->fi[i]];
    return to_field(s, f, &a->v[i], r + f->off);
}

static SQLRETURN run_sql(stmt_t *s, const char *sql)
{
    lex_t l;
    char table[300], cols[MAXF][64];
    list_t *a = calloc(1, sizeof *a), *w = calloc(1, sizeof *w);
    dbf_t *t = NULL;
    int op, i, j, ncols = 0, changed = 0;
    SQLRETURN rc = SQL_ERROR;
    unsigned char *r;

    l.p = sql;
    l.s = s;
    l.np = 0;
    next(&l);
    if (is_kw(&l, "SELECT")) op = 'S';
    else if (is_kw(&l, "INSERT")) op = 'I';
    else if (is_kw(&l, "UPDATE")) op = 'U';
    else if (is_kw(&l, "DELETE")) op = 'D';
    else goto syntax;
    next(&l);
    if (op == 'S') {
        if (!is_p(&l, '*')) goto syntax;
        next(&l);
    }
    if ((op == 'S' || op == 'D') && !(is_kw(&l, "FROM") && next(&l))) goto syntax;
    if (op == 'I' && !(is_kw(&l, "INTO") && next(&l))) goto syntax;
    if (!take_name(&l, table, sizeof table)) goto syntax;
    if (op == 'I') {
        if (is_p(&l, '(')) {
            do {
                next(&l);
                if (ncols >= MAXF || !take_name(&l, cols[ncols++], 64)) goto syntax;
            } while (is_p(&l, ','));
            if (!is_p(&l, ')')) goto syntax;
            next(&l);
        } else ncols = -1;
        if (!is_kw(&l, "VALUES") || !(next(&l) && is_p(&l, '('))) goto syntax;
        do {
            next(&l);
            if (a->n >= MAXF || !take_value(&l, &a->v[a->n])) goto syntax;
            a->n++;
        } while (is_p(&l, ','));
        if (!is_p(&l, ')')) goto syntax;
        next(&l);
    }
    if (op == 'U' && !(is_kw(&l, "SET") && next(&l) && take_pairs(&l, a, ","))) goto syntax;
    if ((op == 'U' || op == 'D') && is_kw(&l, "WHERE") && !(next(&l) && take_pairs(&l, w, "AND"))) goto syntax;
    if (!at_end(&l)) goto syntax;

    if (!(t = load_dbf(s, table))) goto done;
    if (op == 'S') {
        snprintf(s->table, sizeof s->table, "%s", table);
        s->t = t;
        s->rows = malloc(sizeof(int) * (t->nrec + 1));
        for (i = 0; i < t->nrec; i++) if (*rec(t, i) != '*') s->rows[s->nrows++] = i;
        s->cur = -1;
        s->rowcount = -1;
        t = NULL;
        rc = SQL_SUCCESS;
        goto done;
    }
    if (op == 'I') {
        if (ncols < 0) for (ncols = 0; ncols < t->nf; ncols++) strcpy(cols[ncols], t->f[ncols].name);
        if (ncols != a->n) { err(s, "21S01", "Number of query values and destination fields are not the same."); goto done; }
        for (i = 0; i < ncols; i++) strcpy(a->col[i], cols[i]);
    }
    if (check_cols(s, t, a, table) || check_cols(s, t, w, table)) goto done;
    if (op == 'I') {
        t->buf = realloc(t->buf, t->hdrlen + (long)(t->nrec + 1) * t->reclen + 1);
        r = rec(t, t->nrec);
        memset(r, ' ', t->reclen);
        for (i = 0; i < a->n; i++) if (set_field(s, t, r, a, i)) goto done;
        t->nrec++;
        changed = 1;
    } else {
        for (i = 0; i < t->nrec; i++) {
            r = rec(t, i);
            if (*r == '*' || !where_ok(t, r, w)) continue;
            if (op == 'D') *r = '*';
            else for (j = 0; j < a->n; j++) if (set_field(s, t, r, a, j)) goto done;
            changed++;
        }
    }
    if (changed && save_dbf(s, t)) goto done;
    s->rowcount = changed;
    rc = SQL_SUCCESS;
    goto done;
syntax:
    err(s, "42000", "Syntax error or unsupported statement near '%s' in: %s", l.text, sql);
done:
    free_dbf(t);
    free(a);
    free(w);
    return rc;
}

/* ---------- handles ---------- */

static void close_cursor(stmt_t *s)
{
    free_dbf(s->t);
    free(s->rows);
    s->t = NULL;
    s->rows = NULL;
    s->nrows = 0;
    s->cur = -1;
    s->gd_col = 0;
}

SQLRETURN SQL_API SQLAllocHandle(SQLSMALLINT type, SQLHANDLE in, SQLHANDLE *out)
{
    if (type == SQL_HANDLE_ENV) *out = calloc(1, sizeof(env_t));
    else if (type == SQL_HANDLE_DBC) *out = calloc(1, sizeof(dbc_t));
    else if (type == SQL_HANDLE_STMT) {
        stmt_t *s = calloc(1, sizeof *s);
        s->dbc = in;
        s->rowcount = -1;
        *out = s;
    } else return SQL_ERROR;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h)
{
    if (type == SQL_HANDLE_STMT) close_cursor(h);
    free(h);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLFreeStmt(SQLHSTMT h, SQLUSMALLINT option)
{
    /* no calls between exported SQL* functions: such a call would go to the driver manager's own symbol */
    if (option == SQL_DROP || option == SQL_CLOSE) close_cursor(h);
    if (option == SQL_DROP) free(h);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLCloseCursor(SQLHSTMT h) { close_cursor(h); return SQL_SUCCESS; }

SQLRETURN SQL_API SQLSetEnvAttr(SQLHENV h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) { return SQL_SUCCESS; }

SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC h, SQLHWND wnd, SQLWCHAR *in, SQLSMALLINT inlen,
                                    SQLWCHAR *out, SQLSMALLINT outmax, SQLSMALLINT *outlen, SQLUSMALLINT completion)
{
    dbc_t *c = h;
    char *cs = from_w(in, inlen), *p = cs, *q;
    DIR *dd;
    clear(c);
    strcpy(c->dir, ".");
    while (*p) {   /* key=value;key={value};... */
        char key[64];
        int k = 0;
        while (*p == ';' || *p == ' ') p++;
        while (*p && *p != '=' && *p != ';') { if (k < 63) key[k++] = *p; p++; }
        key[k] = 0;
        if (*p != '=') continue;
        p++;
        if (*p == '{') { q = ++p; while (*p && *p != '}') p++; }
        else { q = p; while (*p && *p != ';') p++; }
        if ((strcasecmp(key, "DBQ") == 0 || strcasecmp(key, "DefaultDir") == 0) && p > q) {
            int n = p - q < 1000 ? p - q : 1000;
            memcpy(c->dir, q, n);
            c->dir[n] = 0;
        }
        if (*p == '}') p++;
    }
    for (q = c->dir; *q; q++) if (*q == '\\') *q = '/';   /* Windows-style paths, as MONO_IOMAP allows */
    if (outlen) *outlen = to_w(cs, out, outmax * 2) / 2;
    free(cs);
    if (!(dd = opendir(c->dir))) return err(c, "HY000", "'%s' is not a valid path.", c->dir);
    closedir(dd);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDisconnect(SQLHDBC h) { return SQL_SUCCESS; }

SQLRETURN SQL_API SQLEndTran(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT completion) { return SQL_SUCCESS; }

SQLRETURN SQL_API SQLGetInfoW(SQLHDBC h, SQLUSMALLINT type, SQLPOINTER v, SQLSMALLINT max, SQLSMALLINT *len)
{
    const char *str = NULL;
    long n;
    dbc_t *c = h;
    clear(c);
    switch (type) {
    case SQL_DRIVER_ODBC_VER: str = "03.00"; break;
    case SQL_DRIVER_NAME: str = "libdbase_odbc.so"; break;
    case SQL_DRIVER_VER: str = "01.00.0000"; break;
    case SQL_DBMS_NAME: str = "DBASE III"; break;
    case SQL_DBMS_VER: str = "03.00.0000"; break;
    case SQL_DATA_SOURCE_NAME: case SQL_SERVER_NAME: str = ""; break;
    case SQL_DATABASE_NAME: str = c->dir; break;
    case SQL_USER_NAME: str = "admin"; break;
    case SQL_IDENTIFIER_QUOTE_CHAR: str = "`"; break;
    case SQL_CATALOG_NAME_SEPARATOR: str = "\\"; break;
    case SQL_SEARCH_PATTERN_ESCAPE: str = "\\"; break;
    case SQL_TXN_CAPABLE: case SQL_CURSOR_COMMIT_BEHAVIOR: case SQL_CURSOR_ROLLBACK_BEHAVIOR:
    case SQL_MAX_CONCURRENT_ACTIVITIES: case SQL_MAX_DRIVER_CONNECTIONS:
        if (v) *(SQLUSMALLINT *)v = type == SQL_CURSOR_COMMIT_BEHAVIOR || type == SQL_CURSOR_ROLLBACK_BEHAVIOR
                                    ? SQL_CB_PRESERVE : 0;
        if (len) *len = 2;
        return SQL_SUCCESS;
    case SQL_IDENTIFIER_CASE: case SQL_QUOTED_IDENTIFIER_CASE:
        if (v) *(SQLUSMALLINT *)v = SQL_IC_MIXED;
        if (len) *len = 2;
        return SQL_SUCCESS;
    case SQL_GETDATA_EXTENSIONS:
        if (v) *(SQLUINTEGER *)v = SQL_GD_ANY_COLUMN | SQL_GD_ANY_ORDER;
        if (len) *len = 4;
        return SQL_SUCCESS;
    default:
        return err(c, "HY096", "Information type %d is not supported.", type);
    }
    n = to_w(str, v, max);
    if (len) *len = n;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetConnectAttr(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) { return SQL_SUCCESS; }

SQLRETURN SQL_API SQLGetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER max, SQLINTEGER *len)
{
    if (attr == SQL_ATTR_CURRENT_CATALOG) {
        long n = to_w(((dbc_t *)h)->dir, v, max);
        if (len) *len = n;
        return SQL_SUCCESS;
    }
    if (v) *(SQLUINTEGER *)v = attr == SQL_ATTR_AUTOCOMMIT ? SQL_AUTOCOMMIT_ON : 0;   /* CONNECTION_DEAD: SQL_CD_FALSE */
    if (len) *len = 4;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetStmtAttrW(SQLHSTMT h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) { return SQL_SUCCESS; }

/* The driver manager asks for the descriptor handles (ANSI call); hand out dummies nobody uses. */
SQLRETURN SQL_API SQLGetStmtAttr(SQLHSTMT h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER max, SQLINTEGER *len)
{
    if (v) *(SQLPOINTER *)v = attr >= SQL_ATTR_APP_ROW_DESC && attr <= SQL_ATTR_IMP_PARAM_DESC ? (char *)h + attr : NULL;
    if (len) *len = sizeof(SQLPOINTER);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetDiagRecW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT recno, SQLWCHAR *state,
                                 SQLINTEGER *native, SQLWCHAR *msg, SQLSMALLINT max, SQLSMALLINT *len)
{
    diag_t *d = h;
    long n;
    if (!d || recno != 1 || !d->set) return SQL_NO_DATA;
    if (state) to_w(d->state, state, 12);
    if (native) *native = -1;
    n = to_w(d->msg, msg, max * 2) / 2;
    if (len) *len = n;
    return n >= max ? SQL_SUCCESS_WITH_INFO : SQL_SUCCESS;
}


/* unixODBC reads a driver's diagnostics only if it has both SQLGetDiagRec and SQLGetDiagField */
SQLRETURN SQL_API SQLGetDiagFieldW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT recno, SQLSMALLINT id,
                                   SQLPOINTER v, SQLSMALLINT max, SQLSMALLINT *len)
{
    diag_t *d = h;
    const char *str;
    long n;
    if (!d) return SQL_INVALID_HANDLE;
    if (id == SQL_DIAG_NUMBER) { if (v) *(SQLINTEGER *)v = d->set; return SQL_SUCCESS; }
    if (recno != 1 || !d->set) return SQL_NO_DATA;
    switch (id) {
    case SQL_DIAG_SQLSTATE: str = d->state; break;
    case SQL_DIAG_MESSAGE_TEXT: str = d->msg; break;
    case SQL_DIAG_CLASS_ORIGIN: case SQL_DIAG_SUBCLASS_ORIGIN: str = "ODBC 3.0"; break;
    case SQL_DIAG_CONNECTION_NAME: case SQL_DIAG_SERVER_NAME: str = ""; break;
    case SQL_DIAG_NATIVE: if (v) *(SQLINTEGER *)v = -1; return SQL_SUCCESS;
    case SQL_DIAG_ROW_NUMBER: if (v) *(SQLLEN *)v = SQL_ROW_NUMBER_UNKNOWN; return SQL_SUCCESS;
    case SQL_DIAG_COLUMN_NUMBER: if (v) *(SQLINTEGER *)v = SQL_COLUMN_NUMBER_UNKNOWN; return SQL_SUCCESS;
    default: return SQL_NO_DATA;
    }
    n = to_w(str, v, max);
    if (len) *len = n;
    return SQL_SUCCESS;
}

/* ---------- statements ---------- */

SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    stmt_t *s = h;
    char *sql = from_w(text, len);
    SQLRETURN rc;
    clear(s);
    close_cursor(s);
    s->rowcount = -1;
    rc = run_sql(s, sql);
    free(sql);
    return rc;
}

/* Prepares only to describe the result: a SELECT is read now; there is no SQLExecute. */
SQLRETURN SQL_API SQLPrepareW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    stmt_t *s = h;
    char *sql = from_w(text, len);
    SQLRETURN rc = SQL_SUCCESS;
    clear(s);
    close_cursor(s);
    s->rowcount = -1;
    if (strncasecmp(sql + strspn(sql, " \t\r\n"), "SELECT", 6) == 0) rc = run_sql(s, sql);
    free(sql);
    return rc;
}

SQLRETURN SQL_API SQLBindParameter(SQLHSTMT h, SQLUSMALLINT i, SQLSMALLINT io, SQLSMALLINT ctype, SQLSMALLINT sqltype,
                                   SQLULEN size, SQLSMALLINT digits, SQLPOINTER v, SQLLEN max, SQLLEN *ind)
{
    stmt_t *s = h;
    clear(s);
    if (i < 1 || i > MAXF) return err(s, "07009", "Invalid descriptor index %d.", i);
    s->par[i - 1] = (par_t){ ctype, v, ind };
    if (i > s->npar) s->npar = i;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLNumResultCols(SQLHSTMT h, SQLSMALLINT *n)
{
    stmt_t *s = h;
    *n = s->t ? s->t->nf : 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLRowCount(SQLHSTMT h, SQLLEN *n) { *n = ((stmt_t *)h)->rowcount; return SQL_SUCCESS; }

SQLRETURN SQL_API SQLMoreResults(SQLHSTMT h) { return SQL_NO_DATA; }

static int sql_type(fld_t *f)
{
    switch (f->type) {
    case 'N': case 'F': return SQL_DOUBLE;
    case 'D': return SQL_TYPE_DATE;
    case 'L': return SQL_BIT;
    case 'M': return SQL_LONGVARCHAR;
    default: return SQL_VARCHAR;
    }
}

static const char *type_name(fld_t *f)
{
    switch (f->type) {
    case 'N': case 'F': return "NUMERIC";
    case 'D': return "DATE";
    case 'L': return "LOGICAL";
    case 'M': return "MEMO";
    default: return "CHAR";
    }
}

static long col_size(fld_t *f)
{
    return f->type == 'N' || f->type == 'F' ? 15 : f->type == 'D' ? 10 : f->type == 'L' ? 1 : f->len;
}

static fld_t *column(stmt_t *s, int col)
{
    if (!s->t) { err(s, "24000", "Invalid cursor state."); return NULL; }
    if (col < 1 || col > s->t->nf) { err(s, "07009", "Invalid descriptor index %d.", col); return NULL; }
    return &s->t->f[col - 1];
}

SQLRETURN SQL_API SQLColAttributeW(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field, SQLPOINTER str,
                                   SQLSMALLINT max, SQLSMALLINT *len, SQLLEN *num)
{
    stmt_t *s = h;
    fld_t *f;
    const char *text = NULL;
    SQLLEN n = 0;
    clear(s);
    if (field == SQL_DESC_COUNT) { if (num) *num = s->t ? s->t->nf : 0; return SQL_SUCCESS; }
    if (!(f = column(s, col))) return SQL_ERROR;
    switch (field) {
    case SQL_DESC_NAME: case SQL_COLUMN_NAME: case SQL_DESC_LABEL: case SQL_DESC_BASE_COLUMN_NAME: text = f->name; break;
    case SQL_DESC_TYPE_NAME: case SQL_DESC_LOCAL_TYPE_NAME: text = type_name(f); break;
    case SQL_DESC_TABLE_NAME: case SQL_DESC_BASE_TABLE_NAME: text = s->table; break;
    case SQL_DESC_SCHEMA_NAME: case SQL_DESC_CATALOG_NAME:
    case SQL_DESC_LITERAL_PREFIX: case SQL_DESC_LITERAL_SUFFIX: text = ""; break;
    case SQL_DESC_CONCISE_TYPE: case SQL_DESC_TYPE:
        n = sql_type(f);
        if (field == SQL_DESC_TYPE && n == SQL_TYPE_DATE) n = SQL_DATETIME;
        break;
    case SQL_DESC_LENGTH: case SQL_COLUMN_LENGTH: case SQL_DESC_PRECISION: case SQL_COLUMN_PRECISION:
    case SQL_DESC_DISPLAY_SIZE: n = col_size(f); break;
    case SQL_DESC_OCTET_LENGTH: n = f->type == 'N' || f->type == 'F' ? 8 : f->type == 'D' ? 6 : f->len; break;
    case SQL_DESC_NULLABLE: case SQL_COLUMN_NULLABLE: n = SQL_NULLABLE; break;
    case SQL_DESC_UNSIGNED: n = f->type != 'N' && f->type != 'F'; break;
    case SQL_DESC_SEARCHABLE: n = SQL_PRED_SEARCHABLE; break;
    case SQL_DESC_UPDATABLE: n = SQL_ATTR_WRITE; break;
    case SQL_DESC_NUM_PREC_RADIX: n = f->type == 'N' || f->type == 'F' ? 2 : 0; break;
    case SQL_DESC_UNNAMED: n = SQL_NAMED; break;
    default: n = 0; break;   /* scale, auto-unique, case-sensitive, money, driver-specific ones */
    }
    if (text) {
        long l = to_w(text, str, max);
        if (len) *len = l;
    } else if (num) *num = n;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLFetch(SQLHSTMT h)
{
    stmt_t *s = h;
    clear(s);
    if (!s->t) return err(s, "24000", "Invalid cursor state.");
    s->gd_col = 0;
    if (s->cur + 1 >= s->nrows) { s->cur = s->nrows; return SQL_NO_DATA; }
    s->cur++;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetData(SQLHSTMT h, SQLUSMALLINT col, SQLSMALLINT ctype, SQLPOINTER v, SQLLEN max, SQLLEN *ind)
{
    stmt_t *s = h;
    fld_t *f;
    char text[300];
    double x;
    long n, cap, i;
    clear(s);
    if (!(f = column(s, col))) return SQL_ERROR;
    if (s->cur < 0 || s->cur >= s->nrows) return err(s, "24000", "Invalid cursor state.");
    if (!field_text(s->t, rec(s->t, s->rows[s->cur]), col - 1, text)) {
        if (ind) *ind = SQL_NULL_DATA;
        return SQL_SUCCESS;
    }
    x = strtod(text, NULL);
    if (ctype == SQL_C_DEFAULT) ctype = f->type == 'N' || f->type == 'F' ? SQL_C_DOUBLE : f->type == 'D' ? SQL_C_TYPE_DATE
                                      : f->type == 'L' ? SQL_C_BIT : SQL_C_CHAR;
    switch (ctype) {
    case SQL_C_CHAR: case SQL_C_WCHAR: case SQL_C_BINARY:
        if (s->gd_col != col) { s->gd_col = col; s->gd_off = 0; s->gd_done = 0; }
        if (s->gd_done) return SQL_NO_DATA;
        n = strlen(text) - s->gd_off;
        cap = ctype == SQL_C_WCHAR ? max / 2 - 1 : ctype == SQL_C_CHAR ? max - 1 : max;
        if (cap < 0) cap = 0;
        if (cap > n) cap = n;
        for (i = 0; i < cap; i++) {
            if (ctype == SQL_C_WCHAR) ((SQLWCHAR *)v)[i] = (unsigned char)text[s->gd_off + i];
            else ((char *)v)[i] = text[s->gd_off + i];
        }
        if (ctype == SQL_C_WCHAR && max >= 2) ((SQLWCHAR *)v)[cap] = 0;
        if (ctype == SQL_C_CHAR && max >= 1) ((char *)v)[cap] = 0;
        if (ind) *ind = ctype == SQL_C_WCHAR ? n * 2 : n;
        s->gd_off += cap;
        if (cap < n) { err(s, "01004", "String data, right truncated."); return SQL_SUCCESS_WITH_INFO; }
        s->gd_done = 1;
        return SQL_SUCCESS;
    case SQL_C_DOUBLE: *(double *)v = x; n = sizeof(double); break;
    case SQL_C_FLOAT: *(float *)v = x; n = sizeof(float); break;
    case SQL_C_SLONG: case SQL_C_LONG: case SQL_C_ULONG: *(SQLINTEGER *)v = x; n = 4; break;
    case SQL_C_SSHORT: case SQL_C_SHORT: case SQL_C_USHORT: *(SQLSMALLINT *)v = x; n = 2; break;
    case SQL_C_SBIGINT: case SQL_C_UBIGINT: *(SQLBIGINT *)v = x; n = 8; break;
    case SQL_C_BIT: case SQL_C_TINYINT: case SQL_C_STINYINT: case SQL_C_UTINYINT: *(unsigned char *)v = x != 0; n = 1; break;
    case SQL_C_TYPE_DATE: case SQL_C_DATE: case SQL_C_TYPE_TIMESTAMP: case SQL_C_TIMESTAMP: {
        int y, m, d;
        if (f->type != 'D' || sscanf(text, "%d-%d-%d", &y, &m, &d) != 3)
            return err(s, "07006", "Restricted data type attribute violation.");
        if (ctype == SQL_C_TYPE_DATE || ctype == SQL_C_DATE) {
            DATE_STRUCT *ds = v;
            ds->year = y; ds->month = m; ds->day = d;
            n = sizeof *ds;
        } else {
            TIMESTAMP_STRUCT *ts = v;
            memset(ts, 0, sizeof *ts);
            ts->year = y; ts->month = m; ts->day = d;
            n = sizeof *ts;
        }
        break;
    }
    default:
        return err(s, "07006", "Restricted data type attribute violation (C type %d).", ctype);
    }
    if (ind) *ind = n;
    return SQL_SUCCESS;
}
