// Stand-in for the charting component's utilities (see the README): builds the string keys under
// which shared objects (textures, fonts) are cached.
using System.Text;

namespace Xceed.Chart.Utilities
{
    public class KeyCreator
    {
        protected StringBuilder m_Key;

        public KeyCreator(int nCapacity)
        {
            m_Key = new StringBuilder(nCapacity);
        }

        // Strings go in with their length, so that no two lists of strings give the same key.
        public void AddString(string s)
        {
            m_Key.Append(s.Length).Append(':').Append(s);
        }

        // Adds a key made by another KeyCreator.
        public void AddKey(string sKey)
        {
            m_Key.Append('{').Append(sKey).Append('}');
        }

        public string GetKeyString()
        {
            return m_Key.ToString();
        }
    }
}
