/* Stand-in for RY4ND_BLT.dll, the USB licence dongle driver that 002_ALTAVEL declares in
 * mainprog.vb (RYInitNetLock, RYDOGOPEN2010, RYDOGCHECK, RYDOGCLOSE). There is no dongle here:
 * every call refuses. No call ever returns the code 1957 that the program's licence check
 * waits for, and RYInitNetLock leaves the licence file and its strings untouched.
 * The strings arrive as char buffers (VB Declare ByVal String). */

#define NO_DONGLE ((short)0)

void RYInitNetLock(int productID, char *productPower, char *filename)
{
    (void)productID; (void)productPower; (void)filename;
}

short RYDOGOPEN2010(char *filename)
{
    (void)filename;
    return NO_DONGLE;
}

short RYDOGCHECK(char *filename)
{
    (void)filename;
    return NO_DONGLE;
}

short RYDOGCLOSE(void)
{
    return NO_DONGLE;
}
