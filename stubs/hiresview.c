/* Stand-in for "hi res view.exe", the device's own program that switches the screen's resolution
 * (the main window's VGA button starts it). There is no device screen here: it names itself on
 * standard error and ends. */
#include <stdio.h>

int main(void)
{
    fprintf(stderr, "hi res view: the device's resolution switcher\n");
    return 0;
}
