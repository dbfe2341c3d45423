// The tree icons of uctXMLEditor. Their art is not in the repository, so each is a blank 16x16 image.
using System.Drawing;

namespace WelmeLia
{
    internal static class Images
    {
        public static Image Complex_Element
        {
            get { return new Bitmap(16, 16); }
        }

        public static Image Simple_Element
        {
            get { return new Bitmap(16, 16); }
        }

        public static Image CDATA
        {
            get { return new Bitmap(16, 16); }
        }
    }
}
