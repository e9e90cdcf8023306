// Stand-in for MigraDoc 1.3x's AddImage(fileName), which MigraDocCore takes as an image source:
// gives the image source of a file, with MigraDocCore's image reading (ImageSharp) in place.
using MigraDocCore.DocumentObjectModel.MigraDoc.DocumentObjectModel.Shapes;
using PdfSharpCore.Utils;
using SixLabors.ImageSharp.PixelFormats;

namespace MigraDocCore.DocumentObjectModel.Shapes
{
    public static class ImageFile
    {
        public static ImageSource.IImageSource FromFile(string path)
        {
            if (ImageSource.ImageSourceImpl == null) ImageSource.ImageSourceImpl = new ImageSharpImageSource<Rgba32>();
            return ImageSource.FromFile(path);
        }
    }
}
