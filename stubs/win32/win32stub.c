/*
 * Stand-in for the few Windows DLL functions that the client calls and Mono lacks:
 * kernel32's AllocConsole, FreeConsole, GetConsoleWindow and SetConsoleCtrlHandler, and
 * user32's FlashWindowEx. app.config beside it sends those names here.
 *
 * The terminal the program was started from is its console, so the console calls succeed and
 * there is no console window. Console control handlers are called, as on Windows, on a thread made
 * for each event, which ends after them: CTRL_C (0) on SIGINT, CTRL_CLOSE (2) on SIGHUP,
 * CTRL_SHUTDOWN (6) on SIGTERM. So no thread that has run a handler stays blocked on the signal pipe,
 * where Mono would wait for it at exit.
 * After SIGHUP, writes to the console go nowhere.
 */
#include <fcntl.h>
#include <pthread.h>
#include <signal.h>
#include <stddef.h>
#include <stdint.h>
#include <unistd.h>

typedef int (*ctrl_handler)(unsigned int ctrl_type);

#define MAX_HANDLERS 16
static ctrl_handler handlers[MAX_HANDLERS];
static int handler_count;
static pthread_mutex_t handlers_lock = PTHREAD_MUTEX_INITIALIZER;
static int signal_pipe[2] = {-1, -1};

int AllocConsole(void) { return 1; }
int FreeConsole(void) { return 1; }
void *GetConsoleWindow(void) { return NULL; }
int FlashWindowEx(void *flash_info) { (void)flash_info; return 0; }

/* Only async-signal-safe calls happen inside the signal handler. After SIGHUP the terminal is
 * gone, but a Windows close handler can still write to its console: the output goes nowhere. */
static void on_signal(int sig)
{
    unsigned char c = (unsigned char)sig;
    ssize_t written;

    if (sig == SIGHUP) {
        int null_fd = open("/dev/null", O_WRONLY);
        dup2(null_fd, STDOUT_FILENO);
        dup2(null_fd, STDERR_FILENO);
        close(null_fd);
    }
    written = write(signal_pipe[1], &c, 1);
    (void)written;
}

static void *run_handlers(void *arg)
{
    int sig = (int)(intptr_t)arg;
    unsigned int ctrl_type = sig == SIGINT ? 0 : sig == SIGHUP ? 2 : 6;
    ctrl_handler current[MAX_HANDLERS];
    int count, handled = 0;

    pthread_mutex_lock(&handlers_lock);
    count = handler_count;
    for (int i = 0; i < count; i++)
        current[i] = handlers[i];
    pthread_mutex_unlock(&handlers_lock);

    /* The last handler added is asked first; the first one that handles the event ends the list. */
    for (int i = count - 1; i >= 0 && !handled; i--)
        handled = current[i](ctrl_type);
    if (!handled) {
        signal(sig, SIG_DFL);
        raise(sig);
    }
    return NULL;
}

static void *dispatch_signals(void *arg)
{
    unsigned char sig;
    pthread_t thread;
    (void)arg;
    while (read(signal_pipe[0], &sig, 1) == 1)
        if (pthread_create(&thread, NULL, run_handlers, (void *)(intptr_t)sig) == 0)
            pthread_detach(thread);
    return NULL;
}

static void start_dispatch(void)
{
    pthread_t thread;
    struct sigaction action = {0};

    if (pipe(signal_pipe) != 0)
        return;
    pthread_create(&thread, NULL, dispatch_signals, NULL);
    pthread_detach(thread);
    action.sa_handler = on_signal;
    action.sa_flags = SA_RESTART;
    sigemptyset(&action.sa_mask);
    sigaction(SIGINT, &action, NULL);
    sigaction(SIGHUP, &action, NULL);
    sigaction(SIGTERM, &action, NULL);
}

int SetConsoleCtrlHandler(ctrl_handler handler, int add)
{
    pthread_mutex_lock(&handlers_lock);
    if (signal_pipe[0] < 0)
        start_dispatch();
    if (handler != NULL) {
        if (add && handler_count < MAX_HANDLERS) {
            handlers[handler_count++] = handler;
        } else if (!add) {
            for (int i = 0; i < handler_count; i++) {
                if (handlers[i] == handler) {
                    handlers[i] = handlers[--handler_count];
                    break;
                }
            }
        }
    }
    pthread_mutex_unlock(&handlers_lock);
    return 1;
}
