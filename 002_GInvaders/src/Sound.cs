using System;
using System.IO;
using System.Media;
using System.Reflection;

namespace GInvaders
{
    /// <summary>
    /// A sound effect: an embedded WAV resource (GInvaders.sfx.*), played without blocking the game.
    /// </summary>
    public class Sound
    {
        private readonly byte[] wave;

        public Sound(string resourceName)
        {
            using (Stream s = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName))
            {
                wave = new byte[s.Length];
                s.Read(wave, 0, wave.Length);
            }
        }

        /// <summary>
        /// Starts the sound and returns at once. Without an audio device nothing is heard.
        /// </summary>
        public void Play()
        {
            try
            {
                new SoundPlayer(new MemoryStream(wave)).Play();
            }
            catch (Exception)
            {
                // no audio device: the game goes on silently
            }
        }
    }
}
