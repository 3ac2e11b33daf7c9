// Stand-in for the Direct3D 9 font and sprite: draw nothing; text is measured with System.Drawing.
using System;
using System.Drawing;

namespace SharpDX.Direct3D9
{
    public class Font : ComObject
    {
        public Font(Device device, FontDescription description)
        {
            Description = description;
        }

        public FontDescription Description { get; private set; }

        // The bounding box of text at the font's height, from (0, 0).
        public SharpDX.Rectangle MeasureText(Sprite sprite, string text, FontDrawFlags drawFlags)
        {
            if (string.IsNullOrEmpty(text))
                return new SharpDX.Rectangle(0, 0, 0, 0);
            FontStyle style = FontStyle.Regular;
            if (Description.Weight >= FontWeight.Bold) style |= FontStyle.Bold;
            if (Description.Italic) style |= FontStyle.Italic;
            float height = Math.Max(1, Math.Abs(Description.Height));
            using (var font = new System.Drawing.Font(Description.FaceName ?? FontFamily.GenericSansSerif.Name, height, style, GraphicsUnit.Pixel))
            using (var bitmap = new Bitmap(1, 1))
            using (var graphics = Graphics.FromImage(bitmap))
            {
                SizeF size = graphics.MeasureString(text, font);
                return new SharpDX.Rectangle(0, 0, (int)Math.Ceiling(size.Width), (int)Math.Ceiling(size.Height));
            }
        }

        // Returns the height of the text, as the drawn text would have.
        public int DrawText(Sprite sprite, string text, int x, int y, ColorBGRA color)
        {
            return MeasureText(sprite, text, FontDrawFlags.Left).Height;
        }
    }

    public struct FontDescription
    {
        public int Height { get; set; }

        public FontWeight Weight { get; set; }

        public int MipLevels { get; set; }

        public bool Italic { get; set; }

        public FontCharacterSet CharacterSet { get; set; }

        public FontPrecision OutputPrecision { get; set; }

        public FontQuality Quality { get; set; }

        public FontPitchAndFamily PitchAndFamily { get; set; }

        public string FaceName { get; set; }
    }

    public class Sprite : ComObject
    {
        public Sprite(Device device)
        {
        }

        public bool IsBegun { get; private set; }

        public void Begin(SpriteFlags flags)
        {
            IsBegun = true;
        }

        public void End()
        {
            IsBegun = false;
        }
    }

    [Flags]
    public enum SpriteFlags
    {
        AlphaBlend = 0x10,
    }

    public enum FontWeight
    {
        Normal = 400,
        Bold = 700,
    }

    public enum FontCharacterSet
    {
        Ansi = 0,
    }

    public enum FontPrecision
    {
        TrueType = 4,
    }

    public enum FontQuality
    {
        Antialiased = 4,
    }

    public enum FontPitchAndFamily
    {
        Default = 0,
    }

    [Flags]
    public enum FontDrawFlags
    {
        Left = 0,
    }
}
