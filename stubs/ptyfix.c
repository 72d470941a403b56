/*
 * Part of the radio stand-in, not of the program: preloaded (LD_PRELOAD) into the Mono that runs
 * the program or its tests, so that SerialPort can open the stand-in's pseudo-terminal. Mono's
 * SerialPort.Open reads and sets the port's modem lines (TIOCMGET, TIOCMSET), which a
 * pseudo-terminal does not have, and throws on the ENOTTY it gets. Where the device has no modem
 * lines, this answers those two calls as if it had them; every other call is left alone.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
	static int (*real_ioctl)(int, unsigned long, ...);
	static int lines;
	va_list ap;
	int *arg;
	int result;

	va_start(ap, request);
	arg = va_arg(ap, int *);
	va_end(ap);
	if (!real_ioctl)
		real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
	result = real_ioctl(fd, request, arg);
	if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET)) {
		if (request == TIOCMGET)
			*arg = lines;
		else
			lines = *arg;
		return 0;
	}
	return result;
}
