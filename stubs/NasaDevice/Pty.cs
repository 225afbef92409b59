// Stand-in plumbing: a pseudo-terminal (libc posix_openpt under Mono) linked as a serial port name, read and written raw.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;

namespace NasaDevice
{
    /// <summary>
    /// The master end of a pseudo-terminal; its slave end is linked as /dev/ttySn, which the program lists
    /// as a serial port.
    /// </summary>
    internal sealed class Pty : IDisposable
    {
        private const int O_RDWR = 2, O_NOCTTY = 0x100, TCSANOW = 0;
        private const short POLLIN = 1, POLLOUT = 4, POLLHUP = 0x10;
        private readonly int _fd;
        private readonly string _link;

        [StructLayout(LayoutKind.Sequential)]
        private struct PollFd { public int Fd; public short Events; public short Revents; }

        [DllImport("libc", SetLastError = true)] private static extern int posix_openpt(int flags);
        [DllImport("libc", SetLastError = true)] private static extern int grantpt(int fd);
        [DllImport("libc", SetLastError = true)] private static extern int unlockpt(int fd);
        [DllImport("libc")] private static extern IntPtr ptsname(int fd);
        [DllImport("libc", SetLastError = true)] private static extern int open(string path, int flags);
        [DllImport("libc")] private static extern int close(int fd);
        [DllImport("libc")] private static extern int tcgetattr(int fd, byte[] termios);
        [DllImport("libc")] private static extern void cfmakeraw(byte[] termios);
        [DllImport("libc")] private static extern int tcsetattr(int fd, int action, byte[] termios);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr read(int fd, byte[] buffer, UIntPtr count);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr write(int fd, byte[] buffer, UIntPtr count);
        [DllImport("libc")] private static extern int poll(ref PollFd fds, UIntPtr count, int timeout);
        [DllImport("libc", SetLastError = true)] private static extern int symlink(string target, string link);
        [DllImport("libc")] private static extern int unlink(string path);
        [DllImport("libc")] private static extern IntPtr readlink(string path, byte[] buffer, UIntPtr size);

        public Pty(string link)
        {
            _fd = posix_openpt(O_RDWR | O_NOCTTY);
            if (_fd < 0 || grantpt(_fd) != 0 || unlockpt(_fd) != 0)
                throw new IOException("no pseudo-terminal: errno " + Marshal.GetLastWin32Error());
            string slave = Marshal.PtrToStringAnsi(ptsname(_fd));

            // Raw line both ways; opening and closing the slave once also makes poll report a hang-up until
            // the program opens it.
            int s = open(slave, O_RDWR | O_NOCTTY);
            byte[] termios = new byte[256];
            tcgetattr(s, termios);
            cfmakeraw(termios);
            tcsetattr(s, TCSANOW, termios);
            close(s);

            bool isLink = (long)readlink(link, new byte[8], (UIntPtr)8) >= 0;
            if (!isLink && File.Exists(link))
                throw new IOException(link + " exists and is not a link; pick another port number");
            if (isLink) unlink(link);
            if (symlink(slave, link) != 0)
                throw new IOException("cannot link " + link + " (needs root): errno " + Marshal.GetLastWin32Error());
            _link = link;
            Console.WriteLine("NasaDevice: " + link + " -> " + slave);
        }

        /// <summary>
        /// True while the port is open and has room: a port no one reads (or no one holds open) takes no
        /// notifications, so a closed or stalled program never blocks the stand-in.
        /// </summary>
        public bool Writable
        {
            get
            {
                PollFd p = new PollFd { Fd = _fd, Events = POLLOUT };
                poll(ref p, (UIntPtr)1, 0);
                return (p.Revents & POLLHUP) == 0 && (p.Revents & POLLOUT) != 0;
            }
        }

        /// <summary>Waits for bytes from the program; 0 when none came within the wait.</summary>
        public int Read(byte[] buffer)
        {
            PollFd p = new PollFd { Fd = _fd, Events = POLLIN };
            if (poll(ref p, (UIntPtr)1, 200) <= 0 || (p.Revents & POLLIN) == 0)
            {
                if ((p.Revents & POLLHUP) != 0) Thread.Sleep(200);
                return 0;
            }
            return Math.Max(0, (int)(long)read(_fd, buffer, (UIntPtr)buffer.Length));
        }

        public void Write(byte[] data)
        {
            byte[] rest = data;
            while (rest.Length > 0)
            {
                int n = (int)(long)write(_fd, rest, (UIntPtr)rest.Length);
                if (n <= 0) return;
                rest = TalbeNia.Shared.ByteUtility.Extract(rest, n, rest.Length - n);
            }
        }

        public void Dispose()
        {
            if (_link != null) unlink(_link);
            close(_fd);
        }
    }
}
