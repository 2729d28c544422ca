// Stand-in for the FTP component's licenser (see the README): holds the key that the program
// sets and checks nothing.
namespace Xceed.Ftp
{
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }
}
