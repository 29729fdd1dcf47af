/*
 * Defines the contract for a byte link: open by descriptor, read or write counted byte buffers
 * reporting success, and close.
 */
using System;
namespace JalreRio
{
    public interface Commuinication
    {
        /// <summary>
        /// The byte count is passed separately from the array, so it can be less than the array's
        /// length.
        /// </summary>
        bool Read(Byte[] DataBuffer, UInt32 BytesToRead);
        bool Exist { get; }
        bool Write(Byte[] dataBuffer, UInt32 numBytesToWrite);
        void Initialize();
        bool Open(string Descriptor);
        void Close();

        bool BufferEmpty();

        Driver.IOPin InPortSimulator { get; set; }

        void CaptureSimulator();
       
    }
}
