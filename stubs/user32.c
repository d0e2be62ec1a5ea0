/* Stand-in for the three keyboard hook functions of Windows' user32.dll that frm_Viewer's
   KeyboardJammer declares. There are no Windows hooks here: the callback is only kept, and each
   hook gets a new nonzero id. */
typedef int (*hook_proc)(int nCode, int wParam, void *lParam);

static hook_proc kept;
static int last_id;

int SetWindowsHookEx(int idHook, hook_proc proc, void *hInstance, int threadId)
{
    kept = proc;
    return ++last_id;
}

int UnhookWindowsHookEx(int idHook)
{
    kept = 0;
    return 1;
}

int CallNextHookEx(int idHook, int nCode, void *wParam, void *lParam)
{
    return 0;
}
