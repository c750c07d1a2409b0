/* Stand-in for the Pocket PC's coredll.dll: the four window functions the Pocket PC form
   (src/AccuWeather/WeatherForm.cs) calls to tell its Today item to reread the registry.
   There are no such windows here: FindWindow and GetWindow find none, GetWindowText gives an
   empty text and PostMessage writes the handle and message to stderr and succeeds.
   Built as libcoredll.so beside AccuWeather.exe, where Mono finds "coredll.dll". */
#include <stdio.h>
#include <stdint.h>

void *FindWindow(const char *lpszClass, const char *lpszWindow)
{
	return NULL;
}

void *GetWindow(void *hWnd, uint32_t uCmd)
{
	return NULL;
}

int GetWindowText(void *hWnd, char *lpString, int nMaxCount)
{
	if(nMaxCount > 0)
	{
		lpString[0] = 0;
	}
	return 0;
}

int PostMessage(void *hWnd, uint32_t Msg, int64_t wParam, int64_t lParam)
{
	fprintf(stderr, "PostMessage(%p, 0x%04x, %lld, %lld)\n", hWnd, (unsigned)Msg, (long long)wParam, (long long)lParam);
	return 1;
}
