/*
 * Saves each Inventor document in a list under one autosave configuration, then trims that
 * document's stored copies by count and by age. SaveDocuments hands each document to SaveDocument.
 * SaveDocument either saves the document in place or writes a timestamped copy into the configured
 * folder, then asks Helper for the document's copies to prune. Because SaveDocument is async void,
 * the loop moves on to the next document without waiting for the previous one's pruning to finish.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using Inventor;
using GarvaVel.Helpers;
using File = System.IO.File;

namespace GarvaVel
{
    public class FileManager
    {
        private IList<Document> _lstDocuments;
        private GarvaVel.Dtos.Configuration _config;

        public FileManager(IList<Document> lstDocuments, GarvaVel.Dtos.Configuration config)
        {
            _lstDocuments = lstDocuments;
            _config = config;
        }

        /// <summary>
        /// SaveDocument catches its own errors, so this catch only sees failures that happen while
        /// enumerating the list.
        /// </summary>
        public void SaveDocuments()
        {
            try
            {
                foreach(Document document in _lstDocuments)
                {
                    SaveDocument(document);
                }
            }
            catch(Exception e)
            {
                Console.WriteLine("Error saving file: " + e.Message);
            }
        }    
 
        public async void SaveDocument(Document _document)    
        {
            try
            {
                
                if (_document != null)
                {
                    if (_config.DocLocation)
                    {
                        _document.Update();
                        _document.Save2(true);
                    }
                    else
                    {
                        // For Bracket.ipt the copy is named Bracket_yyyy-MM-ddTHHmmss.ipt, with
                        // the current local time filled in and no separators in the time part.
                        // This is the shape Helper's regex matches when DocLocation is false.
                        var timestamp = DateTime.Now;

                        // Definimos el formato personalizado para el timestamp
                        string formattedDate = timestamp.ToString("yyyy-MM-ddTHHmmss");

                        // Construimos el nombre completo del archivo con el timestamp
                        string fileNameWithTimestamp = Path.GetFileNameWithoutExtension(_document.FullFileName) + "_" + formattedDate + Path.GetExtension(_document.FullFileName);

                        _document.SaveAs2(buildFileName(_config.Location, fileNameWithTimestamp), true);
                    }

                    //Config versions
                    if (_config.keepVersion)
                    {
                       // The list is read after the save, so the copy just written counts toward
                       // VerToKeep.
                       await deleteFilesBynumber(await Helper.getlistFilesOfDocumentAsync(_document, _config.DocLocation, _config.Location), _config.VerToKeep, _document);
                    }

                    //Config REmove Files
                    if (_config.RemoveFiles)
                    {
                        // Listed again because the count pruning above may already have deleted
                        // some files from the earlier list.
                        string[] files = await Helper.getlistFilesOfDocumentAsync(_document, _config.DocLocation, _config.Location);
                        // If Unit does not parse as an Every, every stays 0 and ConvertTime
                        // returns 0. Any file older than zero milliseconds then passes the test
                        // below.
                        Enum.TryParse(_config.RemOldThan.Unit, out Helpers.Every every);
                        double timeToRemove = Helper.ConvertTime(_config.RemOldThan.Value, every);

                        DateTime timeNow = DateTime.Now;
                        foreach (string file in files)
                        {
                            // With Value 2 and Unit Hours the limit is 7,200,000, so a file last
                            // written three hours ago (10,800,000) is deleted.
                            if (Helper.GetTimeDifferenceInMilliseconds(File.GetLastWriteTime(file), timeNow) > timeToRemove)
                            {
                                await Helper.deleteFileAsync(file);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                Console.WriteLine("Error saving file: " + e.Message);
            }
        }

        
        /// <summary>
        /// Delete the oldest files of the document until the wanted number remains
        /// </summary>
        /// <param name="files">Files of the document</param>
        /// <param name="desired">Number of files to keep</param>
        /// <param name="_document">Document whose files are checked</param>
        public async Task deleteFilesBynumber(string[] files, int desired, Document _document)
        {
            // A null list, which is what a missing folder gives, deletes nothing.
            if (files != null)
            {
                if (files.Length <= desired)
                {
                    return;
                }

                // Each call removes the single file with the earliest last write time. The folder
                // is then re-read rather than the array trimmed, so each round counts what is
                // really on disk. Five files with desired 3 take three calls: delete, delete,
                // return.
                await Helper.deleteFileAsync(await Helper.getOldestFileAsync(files));

                string[] filesListToRemove = await Helper.getlistFilesOfDocumentAsync(_document, _config.DocLocation, _config.Location);
                // Volver a llamar a la función para verificar si se necesita más eliminación
                await deleteFilesBynumber(filesListToRemove, desired,_document);
            }
        }

        private string buildFileName(string _filePath, string fileName)
        {
            return _filePath + "\\" + fileName;
        }
     
        private void deleteFile(string pathFile)
        {
        }
    }
}
