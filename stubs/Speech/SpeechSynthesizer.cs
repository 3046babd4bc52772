// Stands in for System.Speech.Synthesis.SpeechSynthesizer, the speech device: each spoken text is
// appended as one line to speech.txt in the user's application data folder, where a run can read it.
using System;
using System.IO;

namespace System.Speech.Synthesis
{
    public class SpeechSynthesizer : IDisposable
    {
        static string OutputFile =>
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "speech.txt");

        public void SetOutputToDefaultAudioDevice() { }

        public void Speak(string textToSpeak)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(OutputFile));
            File.AppendAllText(OutputFile, textToSpeak + Environment.NewLine);
        }

        public void Dispose() { }
    }
}
