using System;

namespace Altevo.Products.Desktop
{
    /// <summary>
    /// The code's hidden strings. They are not decoded here: every call throws, so each caller
    /// ends in its own catch.
    /// </summary>
    internal static class StringTable
    {
        internal static string Get(int id)
        {
            throw new NotSupportedException("Hidden string " + id + " is not decoded.");
        }
    }
}
