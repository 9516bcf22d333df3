/*
 * Stand-in for a game, the host program that SyncSAV starts. It is a native program, so its
 * process is named after its file as Timer1_Tick expects; it runs for a few seconds and exits.
 * It takes no arguments, as StartGame passes none.
 */
#include <unistd.h>

int main(void)
{
    sleep(3);
    return 0;
}
