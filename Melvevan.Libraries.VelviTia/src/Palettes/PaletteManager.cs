/*
 * Reads named colour palettes from the XML in the library's Palettes resource and hands out their
 * colours by name, by position or at random. Every call parses the XML again, so nothing is
 * cached. An empty palette name means DEFAULT_PALETTE, and a name that matches no Palette element
 * gives an empty array. Random picks take their seeds from one shared Random.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Xml;

namespace Melvevan.Libraries.VelviTia.Palettes
{
    public class PaletteManager
    {
        /// <summary>
        /// Supplies the seed for each per-call Random, so Randoms created in quick succession don't
        /// share a clock-based seed.
        /// </summary>
        static Random _rnd = new Random();
        static public string[] GetPalettes()
        {
            ArrayList aList = new ArrayList();
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(global::VelviTia.Properties.Resources.Palettes);

            // Every Palette element must have a Name attribute, or this throws.
            foreach (XmlNode _tmp in doc.SelectNodes("/Palettes/Palette")) aList.Add(_tmp.Attributes["Name"].Value);

            return (string[])aList.ToArray(typeof(string));
        }
        public const string DEFAULT_PALETTE = "SOLVEREX-Victory";

        /// <summary>
        /// Takes red, green and blue from each Colour node and replaces the alpha with iAlphaLevel.
        /// </summary>
        static public Color[] GetPalette(string sPaletteName, int iAlphaLevel)
        {
            ArrayList aList = new ArrayList();
            XmlDocument doc = new XmlDocument();
            if( sPaletteName == "" )
                sPaletteName = DEFAULT_PALETTE;

            doc.LoadXml(global::VelviTia.Properties.Resources.Palettes);
            int r, g, b;
            // Colours come in document order, and GetColour's ordinals index that order.
            foreach (XmlNode _tmp in doc.SelectNodes("/Palettes/Palette[@Name=\"" + sPaletteName + "\"]/Colour"))
            {
                r = Convert.ToInt32(_tmp.Attributes["Red"].Value);
                g = Convert.ToInt32(_tmp.Attributes["Green"].Value);
                b = Convert.ToInt32(_tmp.Attributes["Blue"].Value);
                aList.Add(Color.FromArgb(iAlphaLevel, r, g, b));
            }

            return (Color[])aList.ToArray(typeof(Color));
        }

        /// <summary>
        /// Also reads alpha from each node, so every Colour element needs Alpha, Red, Green and
        /// Blue attributes here.
        /// </summary>
        static public Color[] GetPalette(string sPaletteName)
        {
            ArrayList aList = new ArrayList();
            XmlDocument doc = new XmlDocument();
            if( sPaletteName == "" )
                sPaletteName = DEFAULT_PALETTE;

            doc.LoadXml(global::VelviTia.Properties.Resources.Palettes);
            int a, r, g, b;
            foreach (XmlNode _tmp in doc.SelectNodes("/Palettes/Palette[@Name=\"" + sPaletteName + "\"]/Colour"))
            {
                a = Convert.ToInt32(_tmp.Attributes["Alpha"].Value);
                r = Convert.ToInt32(_tmp.Attributes["Red"].Value);
                g = Convert.ToInt32(_tmp.Attributes["Green"].Value);
                b = Convert.ToInt32(_tmp.Attributes["Blue"].Value);
                aList.Add(Color.FromArgb(a, r, g, b));
            }

            return (Color[])aList.ToArray(typeof(Color));
        }

        static public Color GetColour(int iOrdinal)
        {
            return GetColour(DEFAULT_PALETTE , ref iOrdinal);
        }
        
        /// <summary>
        /// The reduced ordinal is written back through ref. For example, with 5 colours an ordinal
        /// of 7 becomes 2 and the third colour is returned.
        /// </summary>
        static public Color GetColour(string sPaletteName, ref int iOrdinal, bool isResetOrdinal = true )
        {
            Color[] aPalette = GetPalette(sPaletteName);
            if (aPalette.Length == 0)
                throw new System.ApplicationException("The palette '" + sPaletteName + "' was not found");
            
            // The remainder brings positive ordinals into range. A negative one stays negative (-3
            // % 5 is -3), and only that case reaches the check below.
            iOrdinal = iOrdinal % aPalette.Length;

            // For a negative ordinal, isResetOrdinal chooses 0; otherwise the call throws.
            if (iOrdinal < 0 || iOrdinal >= aPalette.Length)
                if (isResetOrdinal)
                    iOrdinal = 0;
                else
                    throw new System.ApplicationException("The ordinal supplied for Palette lookup is outside the bounds of 0 to " + (aPalette.Length - 1).ToString());

            return aPalette[iOrdinal];
        }

        static public Color GetRandomColour()
        {
            return GetRandomColour(255);
        }

        static public Color GetRandomColour(int iAlpha)
        {
            // Each call makes its own Random seeded from _rnd, then draws red, green and blue from
            // it.
            Random rNumber = new Random(_rnd.Next());
            return Color.FromArgb(iAlpha, rNumber.Next(256), rNumber.Next(256), rNumber.Next(256));
        }

        static public Color GetRandomColour(string sPaletteName)
        {
            return GetRandomColour(GetPalette(sPaletteName));
        }

        static public Color GetRandomColour(string sPaletteName, int Alpha)
        {
            return GetRandomColour(GetPalette(sPaletteName, Alpha));
        }

        /// <summary>
        /// With an empty array, Next(0) returns 0 and the indexing throws.
        /// </summary>
        static public Color GetRandomColour(Color[] aPalette)
        {
            Random rNumber = new Random(_rnd.Next());
            return aPalette[rNumber.Next(aPalette.Length)];
        }

        static public Color GetRandomColour(Color[] aPalette, int Alpha)
        {
            Random rNumber = new Random(_rnd.Next());
            Color colour = aPalette[rNumber.Next(aPalette.Length)];
            // Keeps the picked colour's red, green and blue and replaces its alpha.
            return Color.FromArgb(Alpha, colour);
        }
    }
}
