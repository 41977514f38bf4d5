/*
 * Device stand-in (stubs/): the native library DLT_id_rest, which recognises a restaurant
 * cheque. It is no recogniser: the cheque is a scan file of key=value lines (tipo_cheque,
 * codigo_linea, importe, tickets_restan), either the file named in 'archivo' (por_fichero 1)
 * or the scanner's current scan, [ESCANER] documento of DltIdStub.ini beside this library.
 * Returns 0 with the fields filled, -1 when there is no scan, -7 when it holds no cheque code.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

struct DLT_Cheque_Comida {
    int por_fichero, intentar180, solonumeros, tipo_algoritmo, tickets_restan;
    char archivo[256];
    int tipo_cheque;
    char codigo_linea[128];
    int importe;
};

static char *trim(char *s)
{
    char *end;
    while (*s == ' ' || *s == '\t')
        s++;
    end = s + strlen(s);
    while (end > s && strchr(" \t\r\n", end[-1]))
        *--end = 0;
    return s;
}

/* Value of key in [section] (section NULL: anywhere) of path into out; 1 when found. */
static int leer_clave(const char *path, const char *section, const char *key, char *out, size_t size)
{
    char line[1024], *l, *eq;
    int en_seccion = section == NULL, found = 0;
    FILE *f = fopen(path, "r");
    if (!f)
        return 0;
    while (!found && fgets(line, sizeof line, f)) {
        l = trim(line);
        if (*l == '[') {
            if (section)
                en_seccion = strncasecmp(l + 1, section, strlen(section)) == 0 && l[1 + strlen(section)] == ']';
        } else if (en_seccion && *l != ';' && (eq = strchr(l, '=')) != NULL) {
            *eq = 0;
            if (strcmp(trim(l), key) == 0) {
                snprintf(out, size, "%s", trim(eq + 1));
                found = 1;
            }
        }
    }
    fclose(f);
    return found;
}

/* The scanner's current scan: [ESCANER] documento, relative to the ini's folder. */
static int documento_escaner(char *out, size_t size)
{
    Dl_info info;
    char ini[1024], doc[512], *slash;
    if (!dladdr((void *)documento_escaner, &info) || !info.dli_fname)
        return 0;
    snprintf(ini, sizeof ini, "%s", info.dli_fname);
    slash = strrchr(ini, '/');
    snprintf(slash ? slash + 1 : ini, sizeof ini - (slash ? (size_t)(slash + 1 - ini) : 0), "DltIdStub.ini");
    if (!leer_clave(ini, "ESCANER", "documento", doc, sizeof doc) || !*doc)
        return 0;
    for (slash = doc; *slash; slash++)
        if (*slash == '\\')
            *slash = '/';
    if (doc[0] == '/') {
        snprintf(out, size, "%s", doc);
    } else {
        slash = strrchr(ini, '/');
        snprintf(out, size, "%.*s%s", slash ? (int)(slash + 1 - ini) : 0, ini, doc);
    }
    return 1;
}

int DLT_CHEQUE_COMIDA(struct DLT_Cheque_Comida *c)
{
    char path[1024], valor[128];
    FILE *f;
    if (c->por_fichero) {
        snprintf(path, sizeof path, "%.*s", (int)sizeof c->archivo, c->archivo);
    } else if (!documento_escaner(path, sizeof path)) {
        return -1;
    }
    if ((f = fopen(path, "r")) == NULL)
        return -1;
    fclose(f);
    if (!leer_clave(path, NULL, "codigo_linea", c->codigo_linea, sizeof c->codigo_linea) || !c->codigo_linea[0])
        return -7;
    c->tipo_cheque = leer_clave(path, NULL, "tipo_cheque", valor, sizeof valor) ? atoi(valor) : 0;
    c->importe = leer_clave(path, NULL, "importe", valor, sizeof valor) ? atoi(valor) : 0;
    c->tickets_restan = leer_clave(path, NULL, "tickets_restan", valor, sizeof valor) ? atoi(valor) : 0;
    return 0;
}
