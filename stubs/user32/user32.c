/*
 * Stand-in for the four user32 functions that the library's Win32 class declares. Windows has
 * user32; Mono on Linux has none. Each call is answered by the managed part of the stand-in
 * (stubs/Interop/User32.cs), which registers its callbacks here and looks at the Windows Forms
 * controls behind the handles.
 */
#include <stdint.h>

typedef int32_t (*is_window_fn)(intptr_t hwnd);
typedef intptr_t (*get_window_fn)(intptr_t hwnd, int32_t flags);
typedef int32_t (*get_class_name_fn)(intptr_t hwnd, char *buffer, int32_t size);
typedef int32_t (*send_message_fn)(intptr_t hwnd, int32_t msg, int32_t wparam, int32_t lparam);

static is_window_fn is_window;
static get_window_fn get_window;
static get_class_name_fn get_class_name;
static send_message_fn send_message;

void RegisterUser32Callbacks(is_window_fn a, get_window_fn b, get_class_name_fn c, send_message_fn d)
{
	is_window = a;
	get_window = b;
	get_class_name = c;
	send_message = d;
}

int32_t IsWindow(intptr_t hwnd)
{
	return is_window ? is_window(hwnd) : 0;
}

intptr_t GetWindow(intptr_t hwnd, int32_t flags)
{
	return get_window ? get_window(hwnd, flags) : 0;
}

int32_t GetClassName(intptr_t hwnd, char *buffer, int32_t size)
{
	return get_class_name ? get_class_name(hwnd, buffer, size) : 0;
}

int32_t SendMessage(intptr_t hwnd, int32_t msg, int32_t wparam, int32_t lparam)
{
	return send_message ? send_message(hwnd, msg, wparam, lparam) : 0;
}
