/* Stand-in for MoveFileA of kernel32 (a Windows DLL), in the form of csvmove's Declare: moves a file
   and returns nonzero; where the destination exists or the move fails, moves nothing and returns 0. */
#include <stdio.h>
#include <unistd.h>

int MoveFileA(const char *existing, const char *target)
{
    if (access(target, F_OK) == 0)
        return 0;
    return rename(existing, target) == 0;
}
