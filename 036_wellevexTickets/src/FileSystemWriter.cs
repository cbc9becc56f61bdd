/*
 * Stores recordings on disk and builds file names from a template, writing trace output through a
 * Trace set up in the constructor. A caller can build a name with CreateFileNameFromTemplate and
 * pass it to WriteRecording, which adds the folder and extension through GetFilePathWithExtension.
 * Both public methods catch every exception and only log it, so a failed write or bad template
 * never reaches the caller.
 */
using System;
using System.IO;
using wellevex.Versioning;

namespace wellevex.Tickets
{
    using wellevex.Tracing;

    public class FileSystemWriter 
    {
        private Trace Trace;
        public FileSystemWriter()
        {
            Trace = new Trace(TraceFacilities.TicketTraceFacility, TraceSwitches.TicketTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()));
            Trace.Head = "FileSystemWriter: ";
        }

        public void WriteRecording(string recordingPath, string fileName, byte[] audioVideoFile, string fileExtension)
        {
            try
            {
                Trace.Verbose("Write recording ", " Path: ", recordingPath, ", FileName: ", fileName, " FileExntension: ", fileExtension);
                
                // A null or empty folder only logs a warning; nothing is written and the caller is
                // not told.
                if (string.IsNullOrEmpty(recordingPath))
                {
                    Trace.Warning("RecordingPath is empty! Can not store recording.");
                    return;
                }

                var FilePath = GetFilePathWithExtension(recordingPath, fileName, fileExtension);
                
                // WriteAllBytes replaces any file that already has this path.
                File.WriteAllBytes(FilePath, audioVideoFile);

                Trace.Verbose("Recording stored to File system, FilePath: ", FilePath);
            }
            catch (System.Exception ex)
            {
                Trace.Error(ex);
            }
        }

        public string CreateFileNameFromTemplate(string template, string timeAsString, string skill, string language, string agentName)
        {
            Trace.Info("Create FileName, Template(", template, "), values(", skill, ", ", language, ", ", agentName, ", ", timeAsString, ").");

            string newFileName = string.Empty;
            
            try
            {
                if (string.IsNullOrEmpty(template))
                return string.Empty;

                // Placeholders are matched case-sensitively, and spaces are replaced last, so
                // spaces inside inserted values also become underscores: "%AGENTNAME% %TIME%" with
                // "Ann Lee" and "10-00" gives "Ann_Lee_10-00".
                newFileName = template.Replace("%TIME%", timeAsString).Replace("%AGENTNAME%", agentName).Replace("%SKILL%", skill).Replace("%LANGUAGE%", language).Replace(" ", "_");
            }
            catch (System.Exception ex)
            {
                Trace.Error(ex);
            }

            return newFileName;
        }

        internal string GetFilePathWithExtension(string recordingPath, string fileName, string fileExtension)
        {
            
            string FilePath = "";

            // Any dot in the name counts as an existing extension, so "call.v2" gets no extension
            // added while "call" with "wav" becomes "call.wav".
            if (fileName.Contains("."))
                FilePath = recordingPath + Path.DirectorySeparatorChar + fileName;
            else
                FilePath = recordingPath + Path.DirectorySeparatorChar + fileName + "." + fileExtension;

            return FilePath;
        }
    }
}
