/*
 * Reads colour palettes from an XML string resource and hands out colours by palette name, by
 * position or at random. The resource is parsed again on every call. Palettes are
 * /Palettes/Palette elements with a Name attribute, and each holds Colour elements with Red,
 * Green, Blue and Alpha attributes. The only shared state is one static generator that seeds the
 * random pickers.
 */
using System;
using System.Drawing;
using System.Xml;

namespace SOLVEREX.Libraries.GenXToolsCommon.Palettes
{
    public class PaletteManager
    {

        /// <summary>
        /// Used whenever a palette name is null or empty.
        /// </summary>
        public const string DEFAULT_PALETTE = "SOLVEREX-Victory";


        /// <summary>
        /// Returns palette names in the order they appear in the document.
        /// </summary>
        public static string[] GetPalettes()
        {
            System.Collections.ArrayList vNames = new System.Collections.ArrayList();
            System.Xml.XmlDocument oXml = new System.Xml.XmlDocument();

            oXml.LoadXml(Properties.Resources.Palettes);

            foreach (XmlNode oPaletteNode in oXml.SelectNodes("/Palettes/Palette"))
            {
                vNames.Add(oPaletteNode.Attributes["Name"].Value);
            }

            return (string[])vNames.ToArray(typeof(string));
        }

        /// <summary>
        /// Takes only RGB from each Colour element and applies iAlphaLevel to all of them, ignoring
        /// the stored Alpha. An unknown name gives an empty array.
        /// </summary>
        public static Color[] GetPalette(string sPaletteName, int iAlphaLevel)
        {
            System.Collections.ArrayList vColors = new System.Collections.ArrayList();
            System.Xml.XmlDocument oXml = new System.Xml.XmlDocument();
            int iR, iG, iB;

            if (string.IsNullOrEmpty(sPaletteName)) sPaletteName = DEFAULT_PALETTE;
            oXml.LoadXml(Properties.Resources.Palettes);

            foreach (XmlNode oPaletteNode in oXml.SelectNodes("/Palettes/Palette[@Name=\"" + sPaletteName + "\"]/Colour"))
            {
                iR = System.Convert.ToInt32(oPaletteNode.Attributes["Red"].Value);
                iG = System.Convert.ToInt32(oPaletteNode.Attributes["Green"].Value);
                iB = System.Convert.ToInt32(oPaletteNode.Attributes["Blue"].Value);

                vColors.Add(Color.FromArgb(iAlphaLevel, iR, iG, iB));
            }

            return (System.Drawing.Color[])vColors.ToArray(typeof(System.Drawing.Color));

        }

        /// <summary>
        /// Uses each Colour element's own Alpha attribute.
        /// </summary>
        public static Color[] GetPalette(string sPaletteName)
        {
            System.Collections.ArrayList vColors = new System.Collections.ArrayList();
            System.Xml.XmlDocument oXml = new System.Xml.XmlDocument();
            int iA, iR, iG, iB;

            if (string.IsNullOrEmpty(sPaletteName)) sPaletteName = DEFAULT_PALETTE;
            oXml.LoadXml(Properties.Resources.Palettes);

            foreach (XmlNode oPaletteNode in oXml.SelectNodes("/Palettes/Palette[@Name=\"" + sPaletteName + "\"]/Colour"))
            {
                iA = System.Convert.ToInt32(oPaletteNode.Attributes["Alpha"].Value);
                iR = System.Convert.ToInt32(oPaletteNode.Attributes["Red"].Value);
                iG = System.Convert.ToInt32(oPaletteNode.Attributes["Green"].Value);
                iB = System.Convert.ToInt32(oPaletteNode.Attributes["Blue"].Value);

                vColors.Add(Color.FromArgb(iA, iR, iG, iB));
            }

            return (System.Drawing.Color[])vColors.ToArray(typeof(System.Drawing.Color));

        }



        public static Color GetColour(int iOrdinal)
        {
            return GetColour(DEFAULT_PALETTE, ref iOrdinal);
        }

        /// <summary>
        /// The ordinal wraps by modulo, and the wrapped value is written back through ref. With 10
        /// colours, 13 becomes 3. C# keeps the sign of a negative remainder, so -3 stays -3, and
        /// only negative ordinals reach the check below. A palette with no colours, such as an
        /// unknown name, throws before the modulo.
        /// </summary>
        public static Color GetColour(string sPaletteName, ref int iOrdinal, bool isResetOrdinal = true)
        {
            Color[] aPalette = GetPalette(sPaletteName);
            if (aPalette.Length == 0)
                throw new ApplicationException("The palette '" + sPaletteName + "' was not found");

            iOrdinal = iOrdinal % aPalette.Length;

            if (iOrdinal < 0 || iOrdinal >= aPalette.Length)
            {
                if (isResetOrdinal)
                {
                    iOrdinal = 0;
                }
                else
                {
                    throw new ApplicationException("The ordinal supplied for Palette lookup is outside the bounds of 0 to " + (aPalette.Length - 1).ToString());
                }
            }

            return aPalette[iOrdinal];
        }



        public static Color GetRandomColour()
        {
            return GetRandomColour(255);
        }
        /// <summary>
        /// Seeds a new generator for each call, so generators created in quick succession do not
        /// share a time-based seed.
        /// </summary>
        private static Random m_oRnd = new Random();

        public static Color GetRandomColour(int iAlpha)
        {
            System.Random oRnd = new System.Random(m_oRnd.Next());

            // Next(256) yields 0 to 255 for each channel.
            return Color.FromArgb(iAlpha, oRnd.Next(256), oRnd.Next(256), oRnd.Next(256));
        }

        public static Color GetRandomColour(string sPaletteName)
        {
            return GetRandomColour(GetPalette(sPaletteName));
        }

        public static Color GetRandomColour(string sPaletteName, int Alpha)
        {
            return GetRandomColour(GetPalette(sPaletteName, Alpha));
        }

        public static Color GetRandomColour(Color[] aPalette)
        {
            System.Random oRnd = new System.Random(m_oRnd.Next());

            return aPalette[oRnd.Next(aPalette.Length)];
        }

        public static Color GetRandomColour(Color[] aPalette, int Alpha)
        {
            System.Random oRnd = new System.Random(m_oRnd.Next());

            // FromArgb(Alpha, colour) keeps the picked colour's RGB and replaces its alpha.
            return Color.FromArgb(Alpha, aPalette[oRnd.Next(aPalette.Length)]);
        }

    }
}
