/*
 * Stand-in for LYSDK2.dll, the native sign-in SDK that QuateVia's RegTry calls.
 * Built by gcc into libLYSDK2.so beside QuateVia.dll; exports the five functions RegTry declares.
 * It signs in locally: no service is asked, the token is made here.
 */
#include <stdio.h>
#include <string.h>
#include <time.h>

typedef void (*login_callback)(const char *loginInfo);
typedef void (*logout_callback)(int errorCode);

static int initialized;
static int logged_in;
static unsigned long login_count;
static char token[64];
static login_callback on_login;
static logout_callback on_logout;

static void write_login_info(char *buf, int len)
{
    if (logged_in)
        snprintf(buf, len, "{\"loginInfo\":{\"loginstatus\":true,\"token\":\"%s\",\"version\":\"2.0\"}}", token);
    else
        snprintf(buf, len, "{\"loginInfo\":{\"loginstatus\":false,\"token\":null,\"version\":null}}");
}

int LYSDK_LidInit(const char *appInfo, login_callback loginListener, logout_callback logoutListener)
{
    if (appInfo == NULL || strstr(appInfo, "\"appid\"") == NULL)
        return 7005;
    on_login = loginListener;
    on_logout = logoutListener;
    initialized = 1;
    return 0;
}

int LYSDK_LidClose(void)
{
    initialized = 0;
    on_login = NULL;
    on_logout = NULL;
    return 0;
}

int LYSDK_LidLogin(void *hwnd)
{
    char info[256];
    (void)hwnd;
    if (!initialized)
        return 7002;
    logged_in = 1;
    snprintf(token, sizeof token, "%lx-%lu", (unsigned long)time(NULL), ++login_count);
    write_login_info(info, sizeof info);
    if (on_login)
        on_login(info);
    return 0;
}

int LYSDK_LidGetLoginStatus(char *loginInfo, int bufLen)
{
    if (loginInfo == NULL || bufLen <= 0)
        return -1;
    write_login_info(loginInfo, bufLen);
    return 0;
}

int LYSDK_LidLogout(void)
{
    logged_in = 0;
    token[0] = '\0';
    if (on_logout)
        on_logout(0);
    return 0;
}
