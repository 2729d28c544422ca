// Stand-in for the charting component's licenser (see the README): holds the key that the program
// sets; it checks nothing.
namespace Xceed.Chart
{
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }
}
