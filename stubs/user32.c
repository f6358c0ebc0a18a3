/*
 * Stand-in for the one user32.dll function that FenviVan.ScrollWnd imports: ScrollWindow.
 * Mono has no user32.dll on Linux, so this small library (built as libuser32.dll.so and laid
 * beside FenviVan.dll) takes the call and hands it to Mono's own Windows Forms driver,
 * System.Windows.Forms.XplatUI.ScrollWindow(IntPtr, Rectangle, int, int, bool), which moves the
 * pixels already drawn and invalidates the area the move exposes.
 * The Mono embedding functions are resolved from the running mono process; nothing is linked.
 */
#include <stdint.h>
#include <stddef.h>

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int x, y, width, height; } Rectangle;

void *mono_image_loaded(const char *name);
void *mono_class_from_name(void *image, const char *name_space, const char *name);
void *mono_class_get_method_from_name(void *klass, const char *name, int param_count);
void *mono_runtime_invoke(void *method, void *obj, void **params, void **exc);

static void *scroll_method;

static int max_int(int a, int b) { return a > b ? a : b; }
static int min_int(int a, int b) { return a < b ? a : b; }

int ScrollWindow(intptr_t hwnd, int dx, int dy, const RECT *rect, const RECT *clip)
{
	if (scroll_method == NULL) {
		void *image = mono_image_loaded("System.Windows.Forms");
		void *klass = image ? mono_class_from_name(image, "System.Windows.Forms", "XplatUI") : NULL;
		scroll_method = klass ? mono_class_get_method_from_name(klass, "ScrollWindow", 5) : NULL;
		if (scroll_method == NULL)
			return 0;
	}

	RECT r = *rect;
	if (clip != NULL) {
		r.left = max_int(r.left, clip->left);
		r.top = max_int(r.top, clip->top);
		r.right = min_int(r.right, clip->right);
		r.bottom = min_int(r.bottom, clip->bottom);
	}
	if (r.right <= r.left || r.bottom <= r.top)
		return 1;

	Rectangle area = { r.left, r.top, r.right - r.left, r.bottom - r.top };
	uint8_t with_children = 0;
	void *exc = NULL;
	void *params[5] = { &hwnd, &area, &dx, &dy, &with_children };
	mono_runtime_invoke(scroll_method, NULL, params, &exc);
	return exc == NULL;
}
