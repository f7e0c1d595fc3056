/*
 * Stand-in for EpsonFiscalInterface.dll, the native interface of Epson 2nd generation fiscal printers, for Mono
 * off Windows. Built by src/DrateZo.vbproj with gcc into libEpsonFiscalInterface.so, which the app's .config
 * maps to the DLL name with a dllmap. It exports only the functions that the code calls through its Declare
 * statements (CierreZ, BuscarVentas), with the declared signatures, and returns 0 when a call succeeds.
 *
 * The printer numbers its documents (each type on its own, the Z and X reports too) and appends each document
 * it is given to the fiscal journal: the file named by the environment variable DRATEZO_FISCAL, else
 * fiscal.txt in the current directory. A document starts with the line
 * "EpsonFiscalInterface <type> <number> puerto=<port> <date and time>", its lines follow, indented.
 * An empty port names no device: Conectar then fails with SIN_DISPOSITIVO.
 */
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <stdlib.h>
#include <time.h>

#define SIN_DISPOSITIVO 1 /* the port names no device */
#define SIN_CONEXION 2    /* not connected */
#define ESTADO_INVALIDO 3 /* a document is open where none may be, or none is open where one must be */

static char puerto[256];
static int velocidad;
static int conectado;
static int tipo_abierto; /* the type of the open document, 0 when none is open */
static int numero_abierto;
static double subtotal;

static const char *diario(void)
{
    const char *d = getenv("DRATEZO_FISCAL");
    return d && *d ? d : "fiscal.txt";
}

static void anotar(const char *formato, ...)
{
    FILE *f = fopen(diario(), "a");
    va_list args;
    if (!f) return;
    va_start(args, formato);
    vfprintf(f, formato, args);
    va_end(args);
    fputc('\n', f);
    fclose(f);
}

/* Starts a document of the given type: its number is one more than the journal holds for that type. */
static int abrir(const char *tipo)
{
    char prefijo[64], linea[1024], fecha[32];
    int n = 1;
    time_t t = time(NULL);
    FILE *f = fopen(diario(), "r");
    snprintf(prefijo, sizeof prefijo, "EpsonFiscalInterface %s ", tipo);
    if (f) {
        while (fgets(linea, sizeof linea, f))
            if (strncmp(linea, prefijo, strlen(prefijo)) == 0) n++;
        fclose(f);
    }
    strftime(fecha, sizeof fecha, "%Y-%m-%d %H:%M:%S", localtime(&t));
    anotar("%s%d puerto=%s %s", prefijo, n, puerto, fecha);
    return n;
}

int ConfigurarPuerto(const char *p)
{
    snprintf(puerto, sizeof puerto, "%s", p ? p : "");
    return 0;
}

int ConfigurarVelocidad(int v)
{
    velocidad = v;
    return 0;
}

int Conectar(void)
{
    if (!puerto[0]) return SIN_DISPOSITIVO;
    conectado = 1;
    return 0;
}

int Desconectar(void)
{
    conectado = 0;
    return 0;
}

static int cierre(const char *tipo)
{
    if (!conectado) return SIN_CONEXION;
    if (tipo_abierto) return ESTADO_INVALIDO;
    abrir(tipo);
    return 0;
}

int ImprimirCierreZ(void) { return cierre("Z"); }

int ImprimirCierreX(void) { return cierre("X"); }

int AbrirComprobante(int id_tipo_documento)
{
    char tipo[32];
    if (!conectado) return SIN_CONEXION;
    if (tipo_abierto) return ESTADO_INVALIDO;
    snprintf(tipo, sizeof tipo, "comprobante%d", id_tipo_documento);
    numero_abierto = abrir(tipo);
    tipo_abierto = id_tipo_documento;
    subtotal = 0;
    return 0;
}

int ImprimirItem(int id_modificador, const char *descripcion, const char *cantidad, const char *precio, int id_tasa_iva,
                 int ii_id, const char *ii_valor, int id_codigo, const char *codigo, const char *codigo_unidad_matrix,
                 int codigo_unidad_medida)
{
    if (!tipo_abierto) return ESTADO_INVALIDO;
    subtotal += atof(cantidad) * atof(precio);
    anotar("  item %d|%s|%s|%s|%d|%d|%s|%d|%s|%s|%d", id_modificador, descripcion, cantidad, precio, id_tasa_iva, ii_id,
           ii_valor, id_codigo, codigo, codigo_unidad_matrix, codigo_unidad_medida);
    return 0;
}

/* 401 adds the amount, 402 takes it off (ID_MODIFICADOR_AJUSTE and ID_MODIFICADOR_AJUSTE_NEGATIVO). */
int CargarAjuste(int id_modificador, const char *descripcion, const char *monto, int id_tasa_iva, const char *codigo_interno)
{
    if (!tipo_abierto) return ESTADO_INVALIDO;
    subtotal += (id_modificador == 402 ? -1 : 1) * atof(monto);
    anotar("  ajuste %d|%s|%s|%d|%s", id_modificador, descripcion, monto, id_tasa_iva, codigo_interno);
    return 0;
}

int ImprimirSubtotal(void)
{
    if (!tipo_abierto) return ESTADO_INVALIDO;
    anotar("  subtotal %.2f", subtotal);
    return 0;
}

int CargarPago(int id_modificador, int codigo_forma_pago, int cantidad_cuotas, const char *monto,
               const char *descripcion_cupones, const char *descripcion, const char *descripcion_extra1,
               const char *descripcion_extra2)
{
    if (!tipo_abierto) return ESTADO_INVALIDO;
    anotar("  pago %d|%d|%d|%s|%s|%s|%s|%s", id_modificador, codigo_forma_pago, cantidad_cuotas, monto,
           descripcion_cupones, descripcion, descripcion_extra1, descripcion_extra2);
    return 0;
}

int ConsultarNumeroComprobanteActual(char *respuesta, int respuesta_largo_maximo)
{
    if (!tipo_abierto) return ESTADO_INVALIDO;
    snprintf(respuesta, respuesta_largo_maximo, "%d", numero_abierto);
    return 0;
}

int CerrarComprobante(void)
{
    if (!tipo_abierto) return ESTADO_INVALIDO;
    anotar("  cierre");
    tipo_abierto = 0;
    return 0;
}
