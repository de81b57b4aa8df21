/* Stand-in for the two scroll-position functions of Windows' user32.dll (GetScrollPos, SetScrollPos)
   that xListView calls. Mono maps user32.dll to this library (dllmap in app.config). Mono's ListView
   draws its own scroll bars and keeps its offsets, in pixels, in its fields h_marker and v_marker:
   GetScrollPos reads them through Mono's embedding API, which the mono process exports. */

#include <mono/jit/jit.h>
#include <mono/metadata/object.h>
#include <mono/metadata/class.h>
#include <mono/metadata/image.h>

#define SB_VERT 1

/* The scroll offset in pixels of the list behind hwnd: nBar SB_HORZ (0) or SB_VERT (1). */
int GetScrollPos(void *hwnd, int nBar)
{
    MonoImage *forms = mono_image_loaded("System.Windows.Forms");
    MonoClass *control = mono_class_from_name(forms, "System.Windows.Forms", "Control");
    MonoClass *listView = mono_class_from_name(forms, "System.Windows.Forms", "ListView");
    void *args[1] = { &hwnd };
    MonoObject *list = mono_runtime_invoke(mono_class_get_method_from_name(control, "FromHandle", 1), NULL, args, NULL);
    int pos = 0;
    mono_field_get_value(list, mono_class_get_field_from_name(listView, nBar == SB_VERT ? "v_marker" : "h_marker"), &pos);
    return pos;
}

/* Nothing calls it; the list's own scroll bars move it. Returns the current position. */
int SetScrollPos(void *hwnd, int nBar, int nPos, int bRedraw)
{
    (void)nPos;
    (void)bRedraw;
    return GetScrollPos(hwnd, nBar);
}
