/* Stand-in for JFDJDLL.dll, the in-process form of the JFDJ finite-element solver that
 * 002_ALTAVEL declares in mainprog.vb (Sub JFDJDLL(ByRef vbArray() As String)); the program
 * runs the solver as JFDJ32.exe/JFDJ64.exe instead and never calls this entry. It takes the
 * argument array and returns, like the solver stand-ins in stubs/JFDJ32 and stubs/JFDJ64. */

void JFDJDLL(void *vbArray)
{
    (void)vbArray;
}
