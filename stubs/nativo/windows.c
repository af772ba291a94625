/* Stand-in for the Windows API entry points that Mono lacks and the jobs call, bound through
 * dllmap entries in the .config of the assembly that declares them. It reports what this host is:
 *   mscoree GetCORSystemDirectory, GetCORVersion: the folder of the running runtime's corlib and
 *     the runtime version written in its metadata (cNetFramework);
 *   kernel32 GetSystemWow64Directory: a 32-bit library folder on a 64-bit host, 0 otherwise (SO);
 *   user32 ExitWindowsEx: records the request in $REGISTRO_STUBS and acts on nothing. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

static int copiar(const char *texto, uint16_t *buffer, int capacidad, int *longitud)
{
    int n = (int)strlen(texto);
    if (n + 1 > capacidad) return -1;
    for (int i = 0; i <= n; i++) buffer[i] = (unsigned char)texto[i];
    if (longitud) *longitud = n + 1;
    return 0;
}

static const char *corlib(void)
{
    void *(*get_corlib)(void) = (void *(*)(void))dlsym(RTLD_DEFAULT, "mono_get_corlib");
    const char *(*get_filename)(void *) = (const char *(*)(void *))dlsym(RTLD_DEFAULT, "mono_image_get_filename");
    return get_corlib && get_filename ? get_filename(get_corlib()) : NULL;
}

int GetCORSystemDirectory(uint16_t *buffer, int capacidad, int *longitud)
{
    char carpeta[1024];
    const char *ruta = corlib();
    if (!ruta || strlen(ruta) >= sizeof carpeta) return -1;
    strcpy(carpeta, ruta);
    *(strrchr(carpeta, '/') + 1) = 0;
    return copiar(carpeta, buffer, capacidad, longitud);
}

int GetCORVersion(uint16_t *buffer, int capacidad, int *longitud)
{
    /* The metadata root starts with "BSJB"; the version string's length is at +12, the text at +16. */
    const char *ruta = corlib();
    FILE *f = ruta ? fopen(ruta, "rb") : NULL;
    int resultado = -1;
    if (!f) return -1;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    char *datos = malloc(n + 1);
    fseek(f, 0, SEEK_SET);
    if (datos && fread(datos, 1, n, f) == (size_t)n) {
        datos[n] = 0;
        for (long i = 0; i + 16 < n && resultado; i++)
            if (memcmp(datos + i, "BSJB", 4) == 0)
                resultado = copiar(datos + i + 16, buffer, capacidad, longitud);
    }
    free(datos);
    fclose(f);
    return resultado;
}

unsigned int GetSystemWow64Directory(char *buffer, unsigned int capacidad)
{
    const char *carpeta = sizeof(void *) == 8 ? "/usr/lib32" : NULL;
    if (!carpeta || strlen(carpeta) + 1 > capacidad) return 0;
    strcpy(buffer, carpeta);
    return (unsigned int)strlen(carpeta);
}

int ExitWindowsEx(int opciones, int reservado)
{
    const char *registro = getenv("REGISTRO_STUBS");
    FILE *f = registro ? fopen(registro, "a") : NULL;
    if (!f) return 0;
    fprintf(f, "ExitWindowsEx %d %d\n", opciones, reservado);
    fclose(f);
    return 1;
}
