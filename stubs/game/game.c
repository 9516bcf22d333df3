/*
 * Stand-in for a game, the host program that SyncSAV starts. It is a native program, so its
 * process is named after its file as Timer1_Tick expects; it runs for a few seconds and exits.
 * It takes no arguments, as StartGame passes none. The half second keeps its end away from the
 * ticks of F_Main's one-second timer, which would find no game in the moment before the exit is
 * reported.
 */
#include <unistd.h>

int main(void)
{
    usleep(3500000);
    return 0;
}
