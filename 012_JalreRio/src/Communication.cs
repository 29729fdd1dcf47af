/*
 * Defines the byte-stream link to the instrument and a TCP implementation of it. LAN acts as the
 * server side: Open binds a listener to the given local IPv4 address on port 3000, waits for a
 * single connection and keeps it. Initialize then puts 2.1 second timeouts on that socket. Read
 * and Write succeed only when the whole requested count moved, and Close releases whatever sockets
 * are still held.
 */
using System;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using System.Net;

namespace JalreRio
{
/// Communication interface supports LAN communitation
/// and Simulation
public interface Commuinication
{
    /// <summary>
    /// Returns true only when exactly BytesToRead bytes were placed into DataBuffer.
    /// </summary>
    bool Read(byte[] DataBuffer, uint BytesToRead);
    bool Exist { get; }
    bool Write(byte[] DataBuffer, uint BytesToWrite);

    void Initialize();
    bool Open(string Descriptor);
    void Close();
    bool BufferEmpty();

    Driver.IOPin InPortSimulator { get; set; }
    void CaptureSimulator();
}
/// Communication use xp LAN
public class LAN : Commuinication
{
    private const int PortNumber = 3000;

    private Socket mySocket;
    private Socket Listener;

    public bool Read(byte[] DataBuffer, uint BytesToRead)
    {
        try
        {
            // On a stream socket one Receive call may hand back fewer bytes than asked; that is
            // reported as false, not retried, and a timeout or socket error also gives false.
            return ((int)BytesToRead == mySocket.Receive(DataBuffer, (int)BytesToRead, SocketFlags.None));
        }
        catch
        {
            return false;
        }
    }
    public bool Exist { get { return Socket.OSSupportsIPv4; } }
    public bool Write(byte[] DataBuffer, uint BytesToWrite)
    {
        try
        {
            return (BytesToWrite == (uint)mySocket.Send(DataBuffer, (int)BytesToWrite, SocketFlags.None));
        }
        catch
        {
            return false;
        }
    }
    /// <summary>
    /// Works on the socket accepted by Open, so it takes effect only after Open has succeeded.
    /// </summary>
    public void Initialize()
    {
        mySocket.ReceiveTimeout = 2100;
        mySocket.SendTimeout = 2100;
    }
    public bool Open(string Descriptor)
    {
        try
        {
            string[] IPAddr = Descriptor.Split('.');
            if (IPAddr.Length != 4)
            {
                MessageBox.Show("Descriptor is not IP4 format.");
                return false;
            }
            byte a, b, c, d;
            if (!byte.TryParse(IPAddr[0], out a) || !byte.TryParse(IPAddr[1], out b) ||
                !byte.TryParse(IPAddr[2], out c) || !byte.TryParse(IPAddr[3], out d))
            {
                MessageBox.Show("IP number Error.");
                return false;
            }

            IPAddress ip = new IPAddress(new byte[] { a, b, c, d });

            Listener = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            Listener.Bind(new IPEndPoint(ip, PortNumber));
            Listener.Listen(100);

            // Blocks until the instrument connects; only the first accepted connection is kept and
            // the listening socket is closed, so the port can be opened again.
            mySocket = Listener.Accept();
            Listener.Close();
            Listener = null;

            return true;
        }
        catch
        { }
        return false;
    }
    public void Close()
    {
        if (Listener != null)
        {
            Listener.Close();
        }

        if (mySocket != null)
        {
            Thread.Sleep(100);
            mySocket.Close();
        }
    }

    public Driver.IOPin InPortSimulator
    {
        get;
        set;
    }
    /// <summary>
    /// LAN has no simulated input, so its buffer is reported empty and a capture request does
    /// nothing.
    /// </summary>
    public bool BufferEmpty() { return true; }
    public void CaptureSimulator() { }
}
}
