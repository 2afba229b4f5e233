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

        /// <summary>Written beside the file and then put in its place, so that a reader on another thread (the light
        /// table, the preview and the slideshow load the same preview files) never meets a file being written.</summary>
        public void Save(string fileName, ImageEncoder encoder)
        {
            string part = fileName + "." + Guid.NewGuid().ToString("N") + ".part";
            using (FileStream file = File.Create(part)) encoder.Save(Image, file);
            if (File.Exists(fileName)) File.Replace(part, fileName, null);
            else File.Move(part, fileName);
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
