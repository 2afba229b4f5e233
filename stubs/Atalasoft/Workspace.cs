// Stand-in for Atalasoft DotImage's Workspace as RalroMex calls it (dpWorkspace inherits it): holds an image,
// opens and saves it and applies commands to it.
using System;
using System.IO;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.ImageProcessing;

namespace Atalasoft.Imaging
{
    public class Workspace : IDisposable
    {
        public AtalaImage Image { get; set; }

        /// <summary>Work here is always done on the calling thread.</summary>
        public bool Asynchronous { get; set; }

        public void Open(string fileName)
        {
            Image = new AtalaImage(fileName);
        }

        public void Open(Stream stream)
        {
            Image = new AtalaImage(stream);
        }

        public void ApplyCommand(ImageCommand command)
        {
            Image = command.ApplyToImage(Image);
        }

        public void Save(string fileName, ImageEncoder encoder)
        {
            using (FileStream file = File.Create(fileName)) encoder.Save(Image, file);
        }

        public void Save(string fileName, ImageType type)
        {
            Save(fileName, ImageEncoder.For(type));
        }

        public void Dispose()
        {
            if (Image != null) Image.Dispose();
            Image = null;
        }
    }
}
