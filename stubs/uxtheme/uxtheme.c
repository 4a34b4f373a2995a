/* Stand-in for uxtheme.dll's SetWindowTheme, which ADTreeControl calls to give its tree the
   Explorer look. There are no Windows visual styles here: it changes nothing and answers S_OK.
   ActiveDirectory.dll.config maps uxtheme.dll to the libuxtheme.so that 001's build makes of it. */
int SetWindowTheme(void *hwnd, const void *subAppName, const void *subIdList)
{
    return 0;
}
