// Stand-in for the zip component's licenser (see the README): holds the key that the program
// sets and checks nothing.
namespace Xceed.Zip
{
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }
}
