/*
 * Updates an application from a zip package. Main reads the package path and the app path from the
 * command line and waits three seconds. It then extracts the zip into the zip's own folder through
 * UnZipFile, deletes the zip, and relaunches the app. Any exception, including fewer than two
 * arguments, is caught and its message printed.
 */
using Microsoft.VisualBasic;
using System;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;
using System.Threading;

namespace LiveUpdate
{
    static class Module1
    {
        [STAThread]
        public static void Main(string[] args)
        {
            string packageFilePath = string.Empty;
            string AppPath = string.Empty;

            try
            {

                packageFilePath = args[0];
                AppPath = args[1];

                if (!string.IsNullOrEmpty(packageFilePath) && !string.IsNullOrEmpty(AppPath))
                {
                    Console.WriteLine("Please wait! Start updating QB Export utility...");
                    Thread.Sleep(3000);

                    // If the package file is missing, nothing is extracted or launched and no
                    // message is shown.
                    if (File.Exists(packageFilePath))
                    {

                        UnZipFile(packageFilePath, true);
                        Console.WriteLine("QB Export utility updated successfully...");
                        Thread.Sleep(2000);
                        Console.WriteLine("Starting QB Export utility...");
                        // Wait is false, so the updater exits without waiting for the relaunched
                        // app.
                        Interaction.Shell(AppPath, AppWinStyle.NormalFocus, false);
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Error in updating QB Export utility...\r\n" + ex.Message);
            }
        }
        /// <summary>
        /// Extraction errors propagate to Main's catch. A failed delete is ignored, so Main still
        /// reports success.
        /// </summary>
        public static bool UnZipFile(string pZipFilePath, bool deleteZipFile = false)
        {
            // The empty file filter given to ExtractZip below extracts every entry.
            FastZip fz = new FastZip();
            //extracted the zip file to the location where zip file is exist. C:\Vault\Install\Apoointment.zip  zip file will be extract C:\Vault\Install\
            fz.ExtractZip(pZipFilePath, Path.GetDirectoryName(pZipFilePath), "");

            if (deleteZipFile)
            {
                try
                {
                    File.Delete(pZipFilePath);
                }
                catch (Exception)
                {
                }
            }
            return false;
        }

    }
}
