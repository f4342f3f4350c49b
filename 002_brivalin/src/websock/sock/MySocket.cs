/*
 * Sends one string as a UDP datagram to port 1815 on the local machine and ignores any send error.
 */
using System;
using System.Net.Sockets;
using System.Text;

namespace websock.sock
{
    public class MySocket
    {
        public MySocket()
        {
        }

        public  void  Socksendudp(string tempstr)
        {
            UdpClient client = new UdpClient();


            // Appending 0 adds the character '0', and sending Length-1 bytes drops it again when
            // '0' encodes to one byte, e.g. "abc" becomes four bytes of which three are sent.
            Byte[] sendBytes = Encoding.Default.GetBytes(tempstr+0);
            try
            {
                client.Send(sendBytes, sendBytes.Length-1, "127.0.0.1", 1815);
            }
            catch
            {
                
            }
            client.Close();
        }
    }
}
