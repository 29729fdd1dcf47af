/*
 * Puts the native USB chip driver behind the link calls that the Driver thread makes in order:
 * Open by description, Initialize, repeated Read and Write, then Close. The handle is the only
 * state, and zero means closed, which makes Read and Write fail at once.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace JalreRio
{
/// Communication through the board's USB chip (FTD2XX.DLL), opened by its description, e.g.
/// "Brineto PC-Pro".
public class USB : Commuinication
{
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_OpenEx(string Description, int Flags, ref int Handle);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Close(int Handle);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Read(int Handle, byte[] Buffer, int BytesToRead, ref int BytesReturned);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Write(int Handle, byte[] Buffer, int BytesToWrite, ref int BytesWritten);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_ResetDevice(int Handle);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Purge(int Handle, int Mask);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_SetTimeouts(int Handle, int ReadTimeout, int WriteTimeout);

    private const int FT_OK = 0;
    private const int FT_OPEN_BY_DESCRIPTION = 2;
    /// <summary>
    /// Zero while closed; Close resets it to zero, so a second Close does nothing.
    /// </summary>
    private int myHandle;

    public bool Read(byte[] DataBuffer, uint BytesToRead)
    {
        // Gathers the bytes as they come, for up to the read timeout of a second.
        byte[] Part = new byte[BytesToRead];
        int Count = 0;
        for (int t = Environment.TickCount; myHandle != 0 && Environment.TickCount - t < 1000; Thread.Sleep(1))
        {
            int n = 0;
            // Asks only for what is still missing: of 64 bytes, a read giving 40 sets Count to 40,
            // and the next read asks for 24 and copies them to offset 40.
            if (FT_Read(myHandle, Part, (int)BytesToRead - Count, ref n) != FT_OK) return false;
            Array.Copy(Part, 0, DataBuffer, Count, n);
            if ((Count += n) == BytesToRead) return true;
        }
        // Reached on timeout, or once Close from another thread zeroes the handle, so a blocked
        // caller sees a failed read.
        return false;
    }
    /// <summary>
    /// Always true, so Driver.Open starts its thread even when the DLL can't load; Open then
    /// reports the failure.
    /// </summary>
    public bool Exist { get { return true; } }
    public bool Write(byte[] DataBuffer, uint BytesToWrite)
    {
        int n = 0;
        // A short write counts as a failure, which ends the Driver's cycle loop.
        return myHandle != 0 && FT_Write(myHandle, DataBuffer, (int)BytesToWrite, ref n) == FT_OK && n == BytesToWrite;
    }
    public void Initialize()
    {
        // Called after Open; limits each blocking FT_Read and FT_Write call to one second.
        FT_SetTimeouts(myHandle, 1000, 1000);
    }
    public bool Open(string Descriptor)
    {
        try
        {
            int Handle = 0;
            if (FT_OpenEx(Descriptor, FT_OPEN_BY_DESCRIPTION, ref Handle) != FT_OK) return false;
            // Stored before the reset so Close can still release the handle if the reset or purge
            // fails.
            myHandle = Handle;
            // Both queues (1 + 2) are purged after the reset.
            return FT_ResetDevice(Handle) == FT_OK && FT_Purge(Handle, 3) == FT_OK;
        }
        catch (DllNotFoundException)
        { }
        catch (EntryPointNotFoundException)
        { }
        // Also reached when the DLL or an entry point is missing, so the Driver's thread keeps
        // retrying every half second.
        return false;
    }
    public void Close()
    {
        if (myHandle != 0) FT_Close(myHandle);
        myHandle = 0;
    }

    public Driver.IOPin InPortSimulator
    {
        get;
        set;
    }
    /// <summary>
    /// The simulator members have no effect on this link.
    /// </summary>
    public bool BufferEmpty() { return true; }
    public void CaptureSimulator() { }
}
}
