/*
 * Stand-in for the two Windows user32.dll calls of the text program editor (005_CYVILOR, TextProgramForm.vb),
 * which Linux does not have. Both are no-ops here:
 *   LockWindowUpdate(hwnd)         - stops/starts window redrawing while the editor recolours text; returns nonzero (success).
 *   SendMessageA(hWnd, msg, w, l)  - used only for EM_GETLANGOPTIONS / EM_SETLANGOPTIONS (Rich Edit language options,
 *                                    turning off IMF_DUALFONT); Mono's RichTextBox has no such options, so it returns 0.
 * Built by CYVILOR.vbproj as addins/libcyvilor_user32.so; stubs/CYVILOR.dll.config maps user32.dll to it for CYVILOR.dll.
 */
int LockWindowUpdate(int hwnd) { (void)hwnd; return 1; }
int SendMessageA(void *hWnd, int wMsg, int wParam, int lParam) { (void)hWnd; (void)wMsg; (void)wParam; (void)lParam; return 0; }
