// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support (VB6 helper functions), which Mono lacks at run time.
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [StandardModule]
    public static class Support
    {
        // VB6 measured in twips: 1440 to the inch.
        public static float TwipsPerPixelX()
        {
            using (var g = Graphics.FromHwnd(IntPtr.Zero)) return 1440f / g.DpiX;
        }

        public static string GetEXEName()
        {
            var a = Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly();
            return a.GetName().Name;
        }

        public static void SetItemString(Control list, int index, string text)
        {
            ((ComboBox)list).Items[index] = text;
        }
    }
}
