using System;
using System.Runtime.InteropServices;

namespace JalreRio
{
/// Communication through the board's USB chip (FTD2XX.DLL), opened by its description, e.g.
/// "Brineto PC-Pro".
public class USB : Commuinication
{
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_OpenEx(string Description, int Flags, ref IntPtr Handle);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Close(IntPtr Handle);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Read(IntPtr Handle, byte[] Buffer, uint BytesToRead, ref uint BytesReturned);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Write(IntPtr Handle, byte[] Buffer, uint BytesToWrite, ref uint BytesWritten);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_ResetDevice(IntPtr Handle);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_Purge(IntPtr Handle, uint Mask);
    [DllImport("FTD2XX.DLL")]
    private static extern int FT_SetTimeouts(IntPtr Handle, uint ReadTimeout, uint WriteTimeout);

    private const int FT_OK = 0;
    private const int FT_OPEN_BY_DESCRIPTION = 2;
    private IntPtr myHandle;

    public bool Read(byte[] DataBuffer, uint BytesToRead)
    {
        uint n = 0;
        return myHandle != IntPtr.Zero && FT_Read(myHandle, DataBuffer, BytesToRead, ref n) == FT_OK && n == BytesToRead;
    }
    public bool Exist { get { return true; } }
    public bool Write(byte[] DataBuffer, uint BytesToWrite)
    {
        uint n = 0;
        return myHandle != IntPtr.Zero && FT_Write(myHandle, DataBuffer, BytesToWrite, ref n) == FT_OK && n == BytesToWrite;
    }
    public void Initialize()
    {
        FT_SetTimeouts(myHandle, 1000, 1000);
    }
    public bool Open(string Descriptor)
    {
        try
        {
            IntPtr Handle = IntPtr.Zero;
            if (FT_OpenEx(Descriptor, FT_OPEN_BY_DESCRIPTION, ref Handle) != FT_OK) return false;
            myHandle = Handle;
            // Both queues (1 + 2) are purged after the reset.
            return FT_ResetDevice(Handle) == FT_OK && FT_Purge(Handle, 3) == FT_OK;
        }
        catch (DllNotFoundException)
        { }
        catch (EntryPointNotFoundException)
        { }
        return false;
    }
    public void Close()
    {
        if (myHandle != IntPtr.Zero) FT_Close(myHandle);
        myHandle = IntPtr.Zero;
    }

    public Driver.IOPin InPortSimulator
    {
        get;
        set;
    }
    public bool BufferEmpty() { return true; }
    public void CaptureSimulator() { }
}
}
