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
            string appPathTemp = "";
            string AppPath = string.Empty;

            appPathTemp = string.Empty;
            try
            {

                appPathTemp = args[0];
                AppPath = args[1];

                if (!string.IsNullOrEmpty(appPathTemp) && !string.IsNullOrEmpty(AppPath))
                {
                    Console.WriteLine("Please wait! Start updating QB Export utility...");
                    Thread.Sleep(3000);

                    if (File.Exists(appPathTemp))
                    {

                        UnZipFile(appPathTemp, true);
                        Console.WriteLine("QB Export utility updated successfully...");
                        Thread.Sleep(2000);
                        Console.WriteLine("Starting QB Export utility...");
                        Interaction.Shell(AppPath, AppWinStyle.NormalFocus, false);
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Error in updating QB Export utility...\r\n" + ex.Message);
            }
        }
        public static bool UnZipFile(string pZipFilePath, bool deleteZipFile = false)
        {
            bool functionReturnValue = false;
            FastZip fz = null;

            try
            {
                fz = new FastZip();
                //extracted the zip file to the location where zip file is exist. C:\Vault\Install\Apoointment.zip  zip file will be extract C:\Vault\Install\
                fz.ExtractZip(pZipFilePath, Path.GetDirectoryName(pZipFilePath), "");
                fz = null;

                if (deleteZipFile == true)
                {
                    try
                    {
                        File.Delete(pZipFilePath);
                    }
                    catch (Exception ex1)
                    {
                    }
                }
                return functionReturnValue;
            }
            catch (Exception ex)
            {
                throw;
            }
            finally
            {
                fz = null;
                functionReturnValue = false;
            }
        }

    }
}
