/* Stand-in for pdfparsersdk2.dll, the commercial Windows PDF library that each Form1 calls
 * through Declare lines; that library cannot be had here. Mono loads this native library,
 * libpdfparsersdk2.so, from the folder of the running exe. It exports only the functions that
 * the handlers call and does their work for real: poppler-glib and cairo open a PDF, count
 * and render its pages and give their text with its positions; libqpdf rewrites a page's
 * content stream and saves the file. The registration code (-$ and ModifyPDF_SetCode) is
 * kept, not judged.
 * Known limit: ModifyText rewrites only literal strings in a simple single-byte font
 * encoding; hex strings, strings split by kerning and CID fonts are not rewritten. */
#include <ctype.h>
#include <stdlib.h>
#include <string.h>
#include <gio/gio.h>
#include <poppler.h>
#include <qpdf/qpdf-c.h>

#define EXPORT(name) __attribute__((visibility("default"))) VeryPDF_##name

typedef struct { int dpi, html, first, last; } Options;
typedef struct { GByteArray *png; char *text; } Page;
typedef struct { int all_pages; GPtrArray *pages; } Parsed;
typedef struct { PopplerDocument *doc; qpdf_data qpdf; char *out; } Modified;
typedef struct { size_t start, end; GString *text; } Span;

static char registration_code[256];
static GPtrArray *parsed_handles, *modified_handles;

/* Options, for the converter and the handle calls alike: -r dpi, -html, -f and -l (first and
 * last page), -$ registration code; others are ignored. */
static Options parse_options(const char *options)
{
    Options o = {72, 0, 1, G_MAXINT};
    char *copy = g_strdup(options ? options : ""), *save = NULL, *value;
    for (char *t = strtok_r(copy, " \t", &save); t; t = strtok_r(NULL, " \t", &save)) {
        if (!strcmp(t, "-html"))
            o.html = 1;
        else if (strlen(t) == 2 && strchr("rfl$", t[1]) && t[0] == '-' && (value = strtok_r(NULL, " \t", &save))) {
            if (t[1] == 'r')
                o.dpi = atoi(value) > 0 ? atoi(value) : 72;
            else if (t[1] == 'f')
                o.first = atoi(value);
            else if (t[1] == 'l')
                o.last = atoi(value);
            else
                g_strlcpy(registration_code, value, sizeof registration_code);
        }
    }
    g_free(copy);
    return o;
}

/* The programs join their paths with a backslash. */
static char *unix_path(const char *path)
{
    return g_strdelimit(g_strdup(path ? path : ""), "\\", '/');
}

static PopplerDocument *open_pdf(const char *path)
{
    char *p = unix_path(path);
    GFile *file = g_file_new_for_path(p);
    PopplerDocument *doc = poppler_document_new_from_gfile(file, NULL, NULL, NULL);
    g_object_unref(file);
    g_free(p);
    return doc;
}

static void clamp_pages(Options *o, int pages)
{
    if (o->first < 1)
        o->first = 1;
    if (o->last > pages)
        o->last = pages;
}

static int add_handle(GPtrArray **table, gpointer item)
{
    if (!*table)
        *table = g_ptr_array_new();
    g_ptr_array_add(*table, item);
    return (*table)->len;
}

static gpointer get_handle(GPtrArray *table, int h)
{
    return table && h > 0 && (guint)h <= table->len ? g_ptr_array_index(table, h - 1) : NULL;
}

static cairo_surface_t *render(PopplerPage *page, int dpi)
{
    double width, height, scale = dpi / 72.0;
    poppler_page_get_size(page, &width, &height);
    cairo_surface_t *surface = cairo_image_surface_create(CAIRO_FORMAT_RGB24, (int)(width * scale + 0.5), (int)(height * scale + 0.5));
    cairo_t *cr = cairo_create(surface);
    cairo_set_source_rgb(cr, 1, 1, 1);
    cairo_paint(cr);
    cairo_scale(cr, scale, scale);
    poppler_page_render(page, cr);
    cairo_destroy(cr);
    return surface;
}

static cairo_status_t append_png(void *closure, const unsigned char *data, unsigned int length)
{
    g_byte_array_append(closure, data, length);
    return CAIRO_STATUS_SUCCESS;
}

static char *page_text(PopplerPage *page)
{
    char *text = poppler_page_get_text(page);
    return text ? text : g_strdup("");
}

/* An HTML page with each text line in an element at its left, top, width and height in
 * pixels at the resolution: at 72 dpi, PDF points from the page's top-left. */
static void write_html(PopplerPage *page, int dpi, const char *path)
{
    char *text = page_text(page);
    PopplerRectangle *rects = NULL, box = {0};
    guint count = 0, i = 0;
    double scale = dpi / 72.0;
    poppler_page_get_text_layout(page, &rects, &count);
    GString *html = g_string_new("<html>\n<head><meta charset=\"utf-8\"></head>\n<body>\n");
    GString *line = g_string_new(NULL);
    for (const char *c = text;; c = g_utf8_next_char(c), i++) {
        if (*c == '\n' || !*c) {
            char *escaped = g_markup_escape_text(line->str, -1);
            if (*g_strstrip(escaped))
                g_string_append_printf(html, "<div style=\"position:absolute;left:%dpx;top:%dpx;width:%dpx;height:%dpx;white-space:nowrap\">%s</div>\n",
                                       (int)(box.x1 * scale + 0.5), (int)(box.y1 * scale + 0.5),
                                       (int)((box.x2 - box.x1) * scale + 0.5), (int)((box.y2 - box.y1) * scale + 0.5), escaped);
            g_free(escaped);
            g_string_truncate(line, 0);
            if (!*c)
                break;
            continue;
        }
        if (i < count && !g_unichar_isspace(g_utf8_get_char(c))) {
            if (!line->len)
                box = rects[i];
            box.x1 = MIN(box.x1, rects[i].x1), box.y1 = MIN(box.y1, rects[i].y1);
            box.x2 = MAX(box.x2, rects[i].x2), box.y2 = MAX(box.y2, rects[i].y2);
        }
        if (line->len || !g_unichar_isspace(g_utf8_get_char(c)))
            g_string_append_len(line, c, g_utf8_next_char(c) - c);
    }
    g_string_append(html, "</body>\n</html>\n");
    g_file_set_contents(path, html->str, html->len, NULL);
    g_string_free(line, TRUE);
    g_string_free(html, TRUE);
    g_free(rects);
    g_free(text);
}

/* Writes <folder of out>/<name of out without extension>_pg_<nnnn>.png for each page in the
 * range, and with -html also ..._pg_<nnnn>.htm. Returns the pages written. */
int EXPORT(PDFParserSDK)(const char *pdf, const char *out, const char *options)
{
    Options o = parse_options(options);
    PopplerDocument *doc = open_pdf(pdf);
    if (!doc)
        return 0;
    clamp_pages(&o, poppler_document_get_n_pages(doc));
    char *base = unix_path(out), *dot = strrchr(base, '.'), *slash = strrchr(base, '/');
    if (dot && (!slash || dot > slash))
        *dot = 0;
    int written = 0;
    for (int n = o.first; n <= o.last; n++) {
        PopplerPage *page = poppler_document_get_page(doc, n - 1);
        char *png = g_strdup_printf("%s_pg_%04d.png", base, n);
        cairo_surface_t *surface = render(page, o.dpi);
        if (cairo_surface_write_to_png(surface, png) == CAIRO_STATUS_SUCCESS)
            written++;
        cairo_surface_destroy(surface);
        if (o.html) {
            char *htm = g_strdup_printf("%s_pg_%04d.htm", base, n);
            write_html(page, o.dpi, htm);
            g_free(htm);
        }
        g_free(png);
        g_object_unref(page);
    }
    g_free(base);
    g_object_unref(doc);
    return written;
}

/* The pages of the range parsed into memory, each with its PNG bytes and its text. */
int EXPORT(PDFParserSDK_GetHandle)(const char *pdf, const char *options)
{
    Options o = parse_options(options);
    PopplerDocument *doc = open_pdf(pdf);
    if (!doc)
        return 0;
    Parsed *parsed = g_new0(Parsed, 1);
    parsed->all_pages = poppler_document_get_n_pages(doc);
    parsed->pages = g_ptr_array_new();
    clamp_pages(&o, parsed->all_pages);
    for (int n = o.first; n <= o.last; n++) {
        PopplerPage *page = poppler_document_get_page(doc, n - 1);
        Page *p = g_new0(Page, 1);
        cairo_surface_t *surface = render(page, o.dpi);
        p->png = g_byte_array_new();
        cairo_surface_write_to_png_stream(surface, append_png, p->png);
        cairo_surface_destroy(surface);
        p->text = page_text(page);
        g_ptr_array_add(parsed->pages, p);
        g_object_unref(page);
    }
    g_object_unref(doc);
    return add_handle(&parsed_handles, parsed);
}

static Page *parsed_page(int h, int index)
{
    Parsed *parsed = get_handle(parsed_handles, h);
    return parsed && index >= 0 && (guint)index < parsed->pages->len ? g_ptr_array_index(parsed->pages, index) : NULL;
}

static int copy_out(const void *data, int length, unsigned char *buffer, int buffer_length)
{
    int n = MIN(length, buffer_length);
    if (n <= 0 || !buffer)
        return 0;
    memcpy(buffer, data, n);
    return n;
}

int EXPORT(PDFParserSDK_GetCount)(int h)
{
    Parsed *parsed = get_handle(parsed_handles, h);
    return parsed ? (int)parsed->pages->len : 0;
}

int EXPORT(PDFParserSDK_GetImageLength)(int h, int index)
{
    Page *p = parsed_page(h, index);
    return p ? (int)p->png->len : 0;
}

int EXPORT(PDFParserSDK_GetImageData)(int h, int index, unsigned char *buffer, int buffer_length)
{
    Page *p = parsed_page(h, index);
    return p ? copy_out(p->png->data, p->png->len, buffer, buffer_length) : 0;
}

int EXPORT(PDFParserSDK_GetTextInfoLength)(int h, int index)
{
    Page *p = parsed_page(h, index);
    return p ? (int)strlen(p->text) : 0;
}

int EXPORT(PDFParserSDK_GetTextInfoData)(int h, int index, unsigned char *buffer, int buffer_length)
{
    Page *p = parsed_page(h, index);
    return p ? copy_out(p->text, strlen(p->text), buffer, buffer_length) : 0;
}

int EXPORT(PDFParserSDK_Free)(int h)
{
    Parsed *parsed = get_handle(parsed_handles, h);
    if (!parsed)
        return 0;
    for (guint i = 0; i < parsed->pages->len; i++) {
        Page *p = g_ptr_array_index(parsed->pages, i);
        g_byte_array_free(p->png, TRUE);
        g_free(p->text);
        g_free(p);
    }
    g_ptr_array_free(parsed->pages, TRUE);
    g_free(parsed);
    g_ptr_array_index(parsed_handles, h - 1) = NULL;
    return 1;
}

int EXPORT(PDFParserSDK_GetPageCount)(const char *pdf)
{
    PopplerDocument *doc = open_pdf(pdf);
    if (!doc)
        return 0;
    int pages = poppler_document_get_n_pages(doc);
    g_object_unref(doc);
    return pages;
}

int EXPORT(PDFParserSDK_GetAllPagesCount)(int h)
{
    Parsed *parsed = get_handle(parsed_handles, h);
    return parsed ? parsed->all_pages : 0;
}

void EXPORT(ModifyPDF_SetCode)(const char *code)
{
    g_strlcpy(registration_code, code ? code : "", sizeof registration_code);
}

int EXPORT(ModifyPDF_OpenFile)(const char *in, const char *out)
{
    PopplerDocument *doc = open_pdf(in);
    if (!doc)
        return 0;
    char *path = unix_path(in);
    qpdf_data qpdf = qpdf_init();
    qpdf_set_suppress_warnings(qpdf, QPDF_TRUE);
    int failed = qpdf_read(qpdf, path, NULL) & QPDF_ERRORS;
    g_free(path);
    if (failed) {
        qpdf_cleanup(&qpdf);
        g_object_unref(doc);
        return 0;
    }
    Modified *m = g_new0(Modified, 1);
    m->doc = doc, m->qpdf = qpdf, m->out = unix_path(out);
    return add_handle(&modified_handles, m);
}

/* Whether poppler finds the text on the page in a box that overlaps the rectangle, which is
 * in PDF points from the page's top-left. */
static int found_in_rectangle(PopplerDocument *doc, int n, int x, int y, int width, int height, const char *text)
{
    PopplerPage *page = poppler_document_get_page(doc, n - 1);
    double page_width, page_height;
    int found = 0;
    poppler_page_get_size(page, &page_width, &page_height);
    GList *hits = poppler_page_find_text_with_options(page, text, POPPLER_FIND_CASE_SENSITIVE);
    for (GList *l = hits; l; l = l->next) {
        PopplerRectangle *r = l->data;
        /* find_text measures y from the page's bottom. */
        double top = page_height - r->y2, bottom = page_height - r->y1;
        if (r->x1 < x + width && r->x2 > x && top < y + height && bottom > y)
            found = 1;
        poppler_rectangle_free(r);
    }
    g_list_free(hits);
    g_object_unref(page);
    return found;
}

/* Reads a literal string from its opening parenthesis at *i and returns its bytes. */
static GString *read_literal(const char *s, size_t length, size_t *i)
{
    GString *bytes = g_string_new(NULL);
    int depth = 0;
    while (*i < length) {
        char c = s[(*i)++];
        if (c == '\\' && *i < length) {
            c = s[(*i)++];
            if (c >= '0' && c <= '7') {
                int value = c - '0';
                for (int k = 0; k < 2 && *i < length && s[*i] >= '0' && s[*i] <= '7'; k++)
                    value = value * 8 + s[(*i)++] - '0';
                g_string_append_c(bytes, (char)value);
            } else if (c == '\r' || c == '\n') {
                if (c == '\r' && *i < length && s[*i] == '\n')
                    (*i)++;
            } else {
                const char *escape = strchr("n\nr\rt\tb\bf\f", c);
                g_string_append_c(bytes, escape && !((escape - "n\nr\rt\tb\bf\f") % 2) ? escape[1] : c);
            }
        } else if (c == '(' && depth++ == 0) {
            continue;
        } else if (c == ')' && --depth == 0) {
            break;
        } else {
            g_string_append_c(bytes, c);
        }
    }
    return bytes;
}

static int replace_all(GString *bytes, const char *old_text, const char *new_text)
{
    size_t old_length = strlen(old_text), new_length = strlen(new_text);
    int replaced = 0;
    for (size_t i = 0; i + old_length <= bytes->len;) {
        if (memcmp(bytes->str + i, old_text, old_length)) {
            i++;
            continue;
        }
        g_string_erase(bytes, i, old_length);
        g_string_insert_len(bytes, i, new_text, new_length);
        i += new_length;
        replaced++;
    }
    return replaced;
}

static void append_literal(GString *out, GString *bytes)
{
    g_string_append_c(out, '(');
    for (size_t i = 0; i < bytes->len; i++) {
        char c = bytes->str[i];
        if (c == '(' || c == ')' || c == '\\')
            g_string_append_c(out, '\\');
        if (c == '\r')
            g_string_append(out, "\\r");
        else
            g_string_append_c(out, c);
    }
    g_string_append_c(out, ')');
}

static int is_regular(char c)
{
    return c && !isspace((unsigned char)c) && !strchr("()<>[]{}/%", c);
}

/* Copies a content stream, with new_text in place of old_text in each literal string operand
 * of the text-showing operators Tj, TJ, ' and ". */
static GString *replace_in_shown_strings(const char *s, size_t length, const char *old_text, const char *new_text, int *replaced)
{
    GString *out = g_string_sized_new(length);
    GArray *pending = g_array_new(FALSE, FALSE, sizeof(Span));
    size_t copied = 0, i = 0;
    while (i < length) {
        char c = s[i];
        if (c == '%') {
            while (i < length && s[i] != '\n' && s[i] != '\r')
                i++;
        } else if (c == '(') {
            Span span = {i, 0, NULL};
            span.text = read_literal(s, length, &i);
            span.end = i;
            g_array_append_val(pending, span);
        } else if (c == '<' && i + 1 < length && s[i + 1] != '<') {
            while (i < length && s[i] != '>')
                i++;
        } else if (c == '/' || is_regular(c)) {
            size_t start = i++;
            while (i < length && is_regular(s[i]))
                i++;
            if (c == '/' || isdigit((unsigned char)c) || strchr("+-.", c))
                continue; /* a name or a number: an operand */
            char *op = g_strndup(s + start, i - start);
            int shows = !strcmp(op, "Tj") || !strcmp(op, "TJ") || !strcmp(op, "'") || !strcmp(op, "\"");
            for (guint k = 0; k < pending->len; k++) {
                Span *span = &g_array_index(pending, Span, k);
                int n = shows ? replace_all(span->text, old_text, new_text) : 0;
                if (n) {
                    g_string_append_len(out, s + copied, span->start - copied);
                    append_literal(out, span->text);
                    copied = span->end;
                    *replaced += n;
                }
                g_string_free(span->text, TRUE);
            }
            g_array_set_size(pending, 0);
            if (!strcmp(op, "ID")) /* inline image data runs to EI */
                while (i + 2 < length && !(isspace((unsigned char)s[i]) && s[i + 1] == 'E' && s[i + 2] == 'I'))
                    i++;
            g_free(op);
        } else {
            i++;
        }
    }
    for (guint k = 0; k < pending->len; k++)
        g_string_free(g_array_index(pending, Span, k).text, TRUE);
    g_array_free(pending, TRUE);
    g_string_append_len(out, s + copied, length - copied);
    return out;
}

/* When poppler finds old_text on the page (counted from 1) in a box that overlaps the
 * rectangle, the page's shown strings that hold it get new_text in its place. Returns the
 * number replaced. */
int EXPORT(ModifyPDF_ModifyText)(int h, int page, int x, int y, int width, int height, const char *old_text, const char *new_text)
{
    Modified *m = get_handle(modified_handles, h);
    unsigned char *content = NULL;
    size_t length = 0;
    int replaced = 0;
    if (!m || !old_text || !*old_text || page < 1 || page > poppler_document_get_n_pages(m->doc)
        || !found_in_rectangle(m->doc, page, x, y, width, height, old_text))
        return 0;
    qpdf_oh page_oh = qpdf_get_page_n(m->qpdf, page - 1);
    if (qpdf_oh_get_page_content_data(m->qpdf, page_oh, &content, &length) & QPDF_ERRORS)
        return 0;
    GString *changed = replace_in_shown_strings((char *)content, length, old_text, new_text ? new_text : "", &replaced);
    free(content);
    if (replaced) {
        qpdf_oh stream = qpdf_oh_new_stream(m->qpdf);
        qpdf_oh_replace_stream_data(m->qpdf, stream, (unsigned char *)changed->str, changed->len,
                                    qpdf_oh_new_null(m->qpdf), qpdf_oh_new_null(m->qpdf));
        qpdf_oh_replace_key(m->qpdf, page_oh, "/Contents", stream);
    }
    g_string_free(changed, TRUE);
    return replaced;
}

/* Writes the document with its replacements to the output file given to OpenFile. */
int EXPORT(ModifyPDF_CloseFile)(int h)
{
    Modified *m = get_handle(modified_handles, h);
    if (!m)
        return 0;
    int written = !(qpdf_init_write(m->qpdf, m->out) & QPDF_ERRORS) && !(qpdf_write(m->qpdf) & QPDF_ERRORS);
    qpdf_cleanup(&m->qpdf);
    g_object_unref(m->doc);
    g_free(m->out);
    g_free(m);
    g_ptr_array_index(modified_handles, h - 1) = NULL;
    return written;
}
