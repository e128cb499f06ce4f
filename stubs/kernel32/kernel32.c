/* Stand-in for Windows' kernel32.dll (GetPrivateProfileStringA), which Mono cannot call.
   Built by src/RalvetiaProgrammeNorroTec.vbproj as libkernel32.so beside the program, where
   Mono finds it for frmMain's Declare ... Lib "kernel32". */
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char *szTrim(char *sz)
{
    char *szEnde;
    while (*sz == ' ' || *sz == '\t') sz++;
    szEnde = sz + strlen(sz);
    while (szEnde > sz && strchr(" \t\r\n", szEnde[-1])) *--szEnde = '\0';
    return sz;
}

/* Kopiert den Wert von lpKeyName aus [lpAppName] der Datei lpFileName nach lpReturnedString
   und gibt seine Länge zurück; 0, wenn Datei, Abschnitt oder Schlüssel fehlen. */
int GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                             char *lpReturnedString, int nSize, const char *lpFileName)
{
    char szPfad[4096], szZeile[4096], *szName, *szWert;
    int bImAbschnitt = 0, lngLaenge = 0;
    FILE *oDatei;

    (void)lpDefault;
    if (nSize > 0) lpReturnedString[0] = '\0';
    snprintf(szPfad, sizeof szPfad, "%s", lpFileName);
    for (szName = szPfad; *szName; szName++)
        if (*szName == '\\') *szName = '/';
    oDatei = fopen(szPfad, "r");
    if (!oDatei) return 0;
    while (fgets(szZeile, sizeof szZeile, oDatei)) {
        szName = szTrim(szZeile);
        if (*szName == '[') {
            szWert = strchr(szName, ']');
            if (szWert) *szWert = '\0';
            bImAbschnitt = strcasecmp(szName + 1, lpAppName) == 0;
        } else if (bImAbschnitt && (szWert = strchr(szName, '=')) != NULL) {
            *szWert++ = '\0';
            if (strcasecmp(szTrim(szName), lpKeyName) == 0 && nSize > 0) {
                szWert = szTrim(szWert);
                lngLaenge = (int)strlen(szWert);
                if (lngLaenge > nSize - 1) lngLaenge = nSize - 1;
                memcpy(lpReturnedString, szWert, lngLaenge);
                lpReturnedString[lngLaenge] = '\0';
                break;
            }
        }
    }
    fclose(oDatei);
    return lngLaenge;
}
