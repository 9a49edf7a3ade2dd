/*
 * Walks the files referenced by an Inventor assembly depth first and turns them into DTOs, looking
 * up each referenced document by full file name in the session held in Application.
 * GetAllDocumentsAssmbly builds one flat DocumentInfo list with the root assembly first, and each
 * entry carries a fresh GUID and its parent's GUID. GetAllRelatedDocuments builds a Data object
 * with one list of assemblies and one of parts, linked by the documents' InternalName. Both keep
 * their results in static fields that each call resets and the per-descriptor callbacks fill, so
 * one walk must finish before the next starts.
 */
using Inventor;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Policy;
using System.Threading.Tasks;
using System.Windows.Forms;

using Image = System.Drawing.Image;
using Prj_Common;
using dtos = Prj_Common.dtos;



namespace Prj_ReplaceCopy.Helpers
{
    public static class Helper
    {
        /// <summary>
        /// Must be set before either walk, since every referenced document is looked up in its
        /// Documents collection.
        /// </summary>
        public static Inventor.Application? Application { get; set; }

        /// <summary>
        /// Reset at the start of GetAllDocumentsAssmbly and appended to by ProcessFileDescriptor
        /// during the walk.
        /// </summary>
        private static List<dtos.DocumentInfo> documentList;

        public static async Task<List<dtos.DocumentInfo>> GetAllDocumentsAssmbly(AssemblyDocument assembly)
        {
            try
            {
                documentList = new List<dtos.DocumentInfo>();
                FileDescriptorsEnumerator oRefFileDescs = assembly.File.ReferencedFileDescriptors;


                // An assembly with no referenced files yields an empty list, without even the root
                // entry.
                if (oRefFileDescs.Count == 0)
                {
                    return documentList;
                }

                // The root's GUID becomes the ParentID of its direct children.
                Guid recordId = Guid.NewGuid();

                documentList.Add(new dtos.DocumentInfo()
                {
                    AssemblyId = recordId.ToString(),
                    AssemblyName = assembly.DisplayName,
                    ParentId = string.Empty,
                    ParentName = string.Empty,
                    FullFileName = assembly.FullFileName,
                    DocumentType = Constants.Assembly_type,
                    ComponentNumber = Convert.ToString( GetPropertyValue(assembly,Constants.DesignTrackingProperties,Constants.PartNumberProperty)),
                    Document = assembly,
                    image = await PictureConvert.GetPictureFromIPicture(assembly.Thumbnail)

                });


                // Entries are appended in walk order, so an assembly comes before everything
                // beneath it.
                await RecurseFileDescriptors(oRefFileDescs, assembly, recordId, ProcessFileDescriptor);
                return documentList;


            }
            catch (Exception ex)
            {
                throw ex;
            }


        }

        private static async Task ProcessFileDescriptor(FileDescriptor oFD, AssemblyDocument parent, Guid Id, Guid ParentID)
        {
            try
            {
                // Missing or disabled references, and any file that is neither a part nor an
                // assembly, get no entry here; RecurseFileDescriptors decides on its own whether
                // to descend into them.
                if (oFD == null || oFD.ReferenceMissing || oFD.ReferenceDisabled || (oFD.ReferencedFileType != FileTypeEnum.kPartFileType && oFD.ReferencedFileType != FileTypeEnum.kAssemblyFileType))
                    return;


                if (oFD.FullFileName == string.Empty)
                {
                    return;
                }

                var document = Helper.Application.Documents[oFD.FullFileName];

                System.Drawing.Image? image = null;

                // The thumbnail is read from the summary property set; when it is null, the
                // entry's image stays null.
                stdole.IPictureDisp? pic = GetPropertyValue(document, Constants.InventorSummaryInformationProperties, Constants.ThumbnailProperty);
                if (pic != null)
                {
                    image = await PictureConvert.GetPictureFromIPicture(pic);
                }



                // The Id fills AssemblyId or PartId depending on the file type and leaves the
                // other empty. A part entry, for example, gets PartId = Id and an empty
                // AssemblyId, and its ParentId is the GUID of the assembly above it.
                documentList.Add(new dtos.DocumentInfo()
                {
                    AssemblyName = oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType ? document.DisplayName : string.Empty,
                    AssemblyId = oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType ? Id.ToString() : string.Empty,
                    PartName = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? document.DisplayName : string.Empty,
                    PartId = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? Id.ToString() : string.Empty,
                    ParentId = ParentID.ToString(),
                    ParentName = parent.DisplayName,
                    FullFileName = oFD.FullFileName,
                    DocumentType = GetType(oFD.ReferencedFileType),
                    ComponentNumber = Convert.ToString(GetPropertyValue(document, Constants.DesignTrackingProperties, Constants.PartNumberProperty)),
                    Document = document,
                    image = image,
                    fileDescriptor = oFD
                });

                document = null;



            }
            catch (Exception ex)
            {
                throw ex;
            }


        }

        /// <summary>
        /// Presentations are reported as assemblies, drawings as "Drawing" and any other type as
        /// "Not Found".
        /// </summary>
        public static string GetType(FileTypeEnum type)
        {
            switch (type)
            {
                case FileTypeEnum.kPartFileType: return Constants.Part_type;
                case FileTypeEnum.kAssemblyFileType: return Constants.Assembly_type;
                case FileTypeEnum.kDrawingFileType: return "Drawing";
                case FileTypeEnum.kPresentationFileType: return Constants.Assembly_type;
                default: return "Not Found";
            }
        }

        /// <summary>
        /// Descriptors are handled one at a time, in order. Each gets a new GUID before the
        /// callback, and an assembly with references of its own is walked with that GUID as parent,
        /// so its children's ParentId matches the AssemblyId written for it. A subassembly
        /// referenced more than once is listed and walked once per reference, each time under a new
        /// GUID.
        /// </summary>
        private static async Task RecurseFileDescriptors(
         FileDescriptorsEnumerator oFileDescs,
         AssemblyDocument assemblyDocument,
         Guid ParentID,
         Func<FileDescriptor, AssemblyDocument, Guid, Guid, Task> FileDescriptorProcess)
        {
            try
            {
                if (oFileDescs == null || oFileDescs.Count == 0)
                    return;

                foreach (FileDescriptor oFD in oFileDescs)
                {
                    Guid Id = Guid.NewGuid();
                    await FileDescriptorProcess(oFD, assemblyDocument, Id, ParentID);



                    if (oFD.ReferencedFile != null)
                    {
                        FileDescriptorsEnumerator? oRefFileDescs = null;
                        try
                        {
                            oRefFileDescs = oFD.ReferencedFile.ReferencedFileDescriptors;
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                        // Only assemblies are descended into; a part's own references are not
                        // listed.
                        if (oRefFileDescs != null && oRefFileDescs.Count > 0 && oFD.ReferencedFileType is Inventor.FileTypeEnum.kAssemblyFileType)
                        {
                            // The child assembly is looked up so that the recursion passes it as
                            // the parent of its own entries.
                            var document = Helper.Application.Documents[oFD.FullFileName];
                            await RecurseFileDescriptors(oRefFileDescs, (AssemblyDocument)document, Id, FileDescriptorProcess);

                        }


                    }

                }

            }

            catch (Exception ex)
            {

                throw ex;
            }
        }


        // ReplaceCopy Version 2



        public static async Task<dtos.Data> GetAllRelatedDocuments(AssemblyDocument assembly)
        {
            // The shared lists are replaced at each call, so a Data returned earlier keeps its own
            // lists and this call's results are not mixed with them.
            lst_chilDto = new List<dtos.ClildDto>();
            lst_parentDto = new List<dtos.ParentDto>();
            data = new dtos.Data();
            FileDescriptorsEnumerator referencedFileDescriptors = assembly.File.ReferencedFileDescriptors;

   

            // With no referenced files, the new Data is returned before any list is attached to
            // it.
            if (referencedFileDescriptors == null || referencedFileDescriptors.Count == 0)
            {
                return data;
            }
            
            // The top assembly gets an empty parent id and name.
            await RecursiveFileDescriptors(referencedFileDescriptors, assembly, string.Empty ,string.Empty, ProcessFileDescriptor_v2);

            data.lst_childrens = lst_chilDto;
            data.lst_parents = lst_parentDto;

            return data;




        }


        private static async Task ProcessFileDescriptor_v2(FileDescriptor oFD, AssemblyDocument assembly)
        {
            try
            {

                // Only parts become children here; assemblies are recorded as parents by
                // RecursiveFileDescriptors.
                if (oFD == null || oFD.ReferenceMissing || oFD.ReferenceDisabled || (oFD.ReferencedFileType != FileTypeEnum.kPartFileType))
                    return;


                if (oFD.FullFileName == "")
                {
                    return;
                }

                var document = Helper.Application.Documents[oFD.FullFileName];

                // Encontrar la propiedad específica en un PropertySet
                PropertySet? designTrackingProperties = document.PropertySets.OfType<PropertySet>()
                  .FirstOrDefault(ps => ps.Name == Constants.DesignTrackingProperties);


                // If the Design Tracking set is absent, designTrackingProperties is null and this
                // line throws; a missing Part Number throws at property.Value below. Either
                // exception is rethrown and ends the whole walk.
                var properties = designTrackingProperties.OfType<Property>();

                Property? property = properties.FirstOrDefault(pro => pro.Name == Constants.PartNumberProperty);


                    // Here the thumbnail comes straight from the document's Thumbnail, not from
                    // the summary property set used by ProcessFileDescriptor.
                    var image = await PictureConvert.GetPictureFromIPicture(document.Thumbnail);




                // A child points to its assembly by InternalName, the same value stored as
                // AssemblyId on that assembly's ParentDto.
                lst_chilDto.Add(new dtos.ClildDto()
                {
                    Name = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? document.DisplayName : "",
                    PartId = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? document.InternalName : "",
                 
                    AssemblyId = assembly.InternalName,
                    AssemblyName = assembly.DisplayName,
                    FullFileName = oFD.FullFileName,
                    DocumentType = GetType(oFD.ReferencedFileType),
                    ComponentNumber = property.Value,
                    Document = document,
                    Image = image,
                    FileDescriptor = oFD

                });



            }
            catch (Exception ex)
            {
                throw ex;
            }


        }


        /// <summary>
        /// Adds a ParentDto for the assembly only when it has references, then processes each
        /// descriptor. It descends into every referenced assembly that has references of its own,
        /// passing that assembly as the parent of the level below. An assembly referenced more than
        /// once gets one ParentDto per reference.
        /// </summary>
        private static async Task RecursiveFileDescriptors(
       FileDescriptorsEnumerator oFileDescs,
       AssemblyDocument assembly,
       string parentId,
       string ParentName,
       Func<FileDescriptor, AssemblyDocument, Task> FileDescriptorProcess)
        {
            try
            {
                if (oFileDescs != null && oFileDescs.Count > 0)
                {
                    var document = Helper.Application.Documents[assembly.FullFileName];


                    // ParentId and ParentName are empty for the top assembly and hold the
                    // enclosing assembly's InternalName and DisplayName below it.
                    dtos.ParentDto parentDto = new dtos.ParentDto()
                    {
                        Name = assembly.DisplayName,
                        AssemblyId = assembly.InternalName,
                        ParentId = parentId,
                        ParentName = ParentName,
                        ComponentNumber = "",
                        FullFileName = "",
                        DocumentType = "Asswmbly",
                        Rename = false,
                        NewName = "",
                        Document = document,


                    };

                    lst_parentDto.Add(parentDto);



                    foreach (FileDescriptor oFD in oFileDescs)
                    {

                        await FileDescriptorProcess(oFD, assembly);

                        


                        if (oFD.ReferencedFile != null)
                        {
                            FileDescriptorsEnumerator? oRefFileDescs = null;
                            try
                            {
                                oRefFileDescs = oFD.ReferencedFile.ReferencedFileDescriptors;
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                            if (oRefFileDescs != null && oRefFileDescs.Count > 0 && oFD.ReferencedFileType is Inventor.FileTypeEnum.kAssemblyFileType)
                            {
                                var doc = Helper.Application.Documents[oFD.FullFileName];

                                // The child assembly's InternalName and DisplayName become the
                                // parent id and name stored on the level below.
                                await RecursiveFileDescriptors(oRefFileDescs, (AssemblyDocument)doc, doc.InternalName, doc.DisplayName, FileDescriptorProcess);

                            }


                        }

                    }

                }
            }

            catch (Exception ex)
            {

                throw ex;
            }
        }


        /// <summary>
        /// Filled during GetAllRelatedDocuments and handed to the Data object it returns.
        /// </summary>
        private static List<dtos.ClildDto> lst_chilDto;

        private static List<dtos.ParentDto> lst_parentDto;

        private static dtos.Data data;

        #region Commons



        /// <summary>
        /// Pads with leading zeros to the given width: (7, 3) gives "007", while a longer number
        /// such as (1234, 3) stays "1234".
        /// </summary>
        public static string GetConsecutive(int number, int totalLength)
        {
            return number.ToString().PadLeft(totalLength, '0');
        }

        /// <summary>
        /// Looks up the property set by name, then the property in it, and returns the raw value as
        /// dynamic, so callers can take it as a picture or convert it to text.
        /// </summary>
        public static dynamic GetPropertyValue(Document document, string PropertySet, string PropertyName)
        {
            return document.PropertySets[PropertySet][PropertyName].Value;
        }





        #endregion



    }






}
