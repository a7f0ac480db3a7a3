/*
 * Starts the Windows on-screen keyboard (osk.exe) and returns without waiting for it.
 */
using System.Diagnostics;
using System.Runtime;

namespace input
{
    class Program
    {
        static void Main(string[] args)
        {
            Process.Start("osk.exe");
        }
    }
}
