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

/* Value of key in [section] of the ini file path into out; 1 when found. */
static int leer_clave(const char *path, const char *section, const char *key, char *out, size_t size)
{
    char line[1024], *l, *eq;
    int en_seccion = 0, found = 0;
    FILE *f = fopen(path, "r");
    if (!f)
        return 0;
    while (!found && fgets(line, sizeof line, f)) {
        l = trim(line);
        if (*l == '[') {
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
    char ini[1024], doc[512], *p;
    int carpeta;
    if (!dladdr((void *)documento_escaner, &info) || !info.dli_fname)
        return 0;
    p = strrchr(info.dli_fname, '/');
    carpeta = p ? (int)(p + 1 - info.dli_fname) : 0;
    snprintf(ini, sizeof ini, "%.*sDltIdStub.ini", carpeta, info.dli_fname);
    if (!leer_clave(ini, "ESCANER", "documento", doc, sizeof doc) || !*doc)
        return 0;
    for (p = doc; *p; p++)
        if (*p == '\\')
            *p = '/';
    snprintf(out, size, "%.*s%s", doc[0] == '/' ? 0 : carpeta, info.dli_fname, doc);
    return 1;
}

int DLT_CHEQUE_COMIDA(struct DLT_Cheque_Comida *c)
{
    char path[1024], line[1024], *l, *eq, *valor;
    FILE *f;
    if (c->por_fichero) {
        snprintf(path, sizeof path, "%.*s", (int)sizeof c->archivo, c->archivo);
    } else if (!documento_escaner(path, sizeof path)) {
        return -1;
    }
    if ((f = fopen(path, "r")) == NULL)
        return -1;
    c->codigo_linea[0] = 0;
    c->tipo_cheque = c->importe = c->tickets_restan = 0;
    while (fgets(line, sizeof line, f)) {
        l = trim(line);
        if (*l == ';' || (eq = strchr(l, '=')) == NULL)
            continue;
        *eq = 0;
        l = trim(l);
        valor = trim(eq + 1);
        if (strcmp(l, "codigo_linea") == 0)
            snprintf(c->codigo_linea, sizeof c->codigo_linea, "%s", valor);
        else if (strcmp(l, "tipo_cheque") == 0)
            c->tipo_cheque = atoi(valor);
        else if (strcmp(l, "importe") == 0)
            c->importe = atoi(valor);
        else if (strcmp(l, "tickets_restan") == 0)
            c->tickets_restan = atoi(valor);
    }
    fclose(f);
    return c->codigo_linea[0] ? 0 : -7;
}
