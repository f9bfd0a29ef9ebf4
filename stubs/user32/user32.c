/* Stand-in for the Windows calls TestSeller and AucBrowser make through user32.dll and Imm32.dll.
   There are no window menus or input contexts under Mono, so each call only answers. */
int GetSystemMenu(int hWnd, int bRevert) { return 0; }
int RemoveMenu(int hMenu, int nPosition, int uFlags) { return 1; }
int SetForegroundWindow(int hWnd) { return 1; }
void *ImmAssociateContext(void *hWnd, void *hIMC) { return 0; }
