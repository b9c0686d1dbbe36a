/* Stand-in for the Windows capture driver (avicap32.dll) and the user32 calls made on its window, built
   as libavicap32.so and libuser32.so. Each function only hands its call to Driver in AviCap.dll, which
   lies beside this library, through the embedding API of the Mono process that loads it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <libgen.h>
#include <stdio.h>
#include <string.h>
#include <mono/jit/jit.h>
#include <mono/metadata/assembly.h>

static MonoObject *call(const char *name, int count, void **args)
{
    static MonoClass *driver;
    if (!driver) {
        Dl_info self;
        char folder[4096], path[4200];
        dladdr((void *)call, &self);
        snprintf(folder, sizeof folder, "%s", self.dli_fname);
        snprintf(path, sizeof path, "%s/AviCap.dll", dirname(folder));
        MonoAssembly *assembly = mono_domain_assembly_open(mono_domain_get(), path);
        driver = mono_class_from_name(mono_assembly_get_image(assembly), "AviCap", "Driver");
    }
    return mono_runtime_invoke(mono_class_get_method_from_name(driver, name, count), NULL, args, NULL);
}

static int call_int(const char *name, int count, void **args)
{
    return *(int *)mono_object_unbox(call(name, count, args));
}

int capGetDriverDescriptionA(int index, char *name, int cbName, char *version, int cbVersion)
{
    void *args[] = { &index };
    MonoString *description = (MonoString *)call("Description", 1, args);
    if (!description)
        return 0;
    char *text = mono_string_to_utf8(description);
    snprintf(name, cbName, "%s", text);
    mono_free(text);
    return 1;
}

int capCreateCaptureWindowA(const char *title, int style, int x, int y, int width, int height, int parent, int id)
{
    void *args[] = { &parent, &x, &y, &width, &height };
    return call_int("CreateWindow", 5, args);
}

int SendMessageA(int window, int message, int wParam, int lParam)
{
    void *args[] = { &window, &message, &wParam, &lParam };
    return call_int("SendMessage", 4, args);
}

int SetWindowPos(int window, int after, int x, int y, int width, int height, int flags)
{
    void *args[] = { &window, &width, &height };
    return call_int("SetWindowPos", 3, args);
}

int DestroyWindow(int window)
{
    void *args[] = { &window };
    return call_int("DestroyWindow", 1, args);
}
