/*
 * Walks Inventor file-reference trees and flattens them into lists. Each entry stores a generated
 * id and its parent's id, so the tree can be rebuilt. GetAllDocumentsAssmbly and GetAllDocuments
 * fill documentList through the RecurseFileDescriptors/ProcessFileDescriptor overloads.
 * GetAllRelatedDocuments fills the parent and child lists and links them by InternalName instead
 * of by GUID. The lists are static fields that are reassigned at the start of each entry call, so
 * walks must not overlap. Documents are resolved by full name through the static Application,
 * which must be set before any call.
 */
using Inventor;
using Prj_Common.dtos;
using stdole;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using AssemblyDocument = Inventor.AssemblyDocument;

namespace Prj_Common.Helpers
{
    public  static class Helper
    {
        /// <summary>
        /// Reassigned at the start of each walk. A list already returned keeps its entries, but two
        /// walks running at once would write into the same list.
        /// </summary>
        static List<DocumentInfo> documentList;
        /// <summary>
        /// Part entries collected by GetAllRelatedDocuments and ProcessFileDescriptor_v2.
        /// </summary>
        static List<ClildDto> lst_chilDto;
        /// <summary>
        /// Assembly entries collected by RecursiveFileDescriptors.
        /// </summary>
        static List<ParentDto> lst_parentDto;
        /// <summary>
        /// Result object rebuilt by each GetAllRelatedDocuments call.
        /// </summary>
        static Data data;
        public static Inventor.Application Application { get; set; }


        /// <summary>
        /// An assembly with no references returns an empty list, without even a root entry.
        /// Otherwise the root gets a new GUID as AssemblyId and an empty ParentId, and every
        /// descendant hangs under it.
        /// </summary>
        public async static Task<List<DocumentInfo>> GetAllDocumentsAssmbly(AssemblyDocument assembly)
        {
            
            try
            {
                documentList = new List<DocumentInfo>();
                // Get all referenced documents
                FileDescriptorsEnumerator oRefFileDescs = assembly.File.ReferencedFileDescriptors;
                // return the documentlist when doesnt not have more refenrceds files
                if (oRefFileDescs.Count == 0)
                {

                    return documentList;
                }
                Guid recordId = Guid.NewGuid();
                documentList.Add(new DocumentInfo()
                {
                    AssemblyId = recordId.ToString(),
                    AssemblyName = assembly.DisplayName,
                    ParentId = string.Empty,
                    ParentName = string.Empty,
                    FullFileName = assembly.FullFileName,
                    DocumentType = "Assembly",
                    ComponentNumber = GetPropertyValue(assembly, "Design Tracking Properties", "Part Number"),
                    Document = assembly,
                    image = await PictureConvert.GetPictureFromIPicture(assembly.Thumbnail),

                });

                // The cast fixes the delegate type, so the AssemblyDocument overloads of both
                // RecurseFileDescriptors and ProcessFileDescriptor are chosen instead of the
                // Document ones.
                await RecurseFileDescriptors(oRefFileDescs, assembly, recordId, (Func<FileDescriptor, AssemblyDocument, Guid, Guid, Task>)ProcessFileDescriptor);


                return documentList;

            }
            catch (Exception ex)
            {

                throw ex;
            }
        }


        /// <summary>
        /// Depth-first walk. Each descriptor gets a new Id and is recorded with its parent's id; an
        /// assembly's own Id then becomes ParentID for its children. Example: root R contains
        /// sub-assembly A, which contains part P. A is recorded with ParentId = R's id, and P with
        /// ParentId = A's id.
        /// </summary>
        private async static Task RecurseFileDescriptors(FileDescriptorsEnumerator oFileDescs, AssemblyDocument assemblyDocument, Guid ParentID, Func<FileDescriptor, AssemblyDocument, Guid, Guid, Task> FileDescriptorProcess)
        {

            if (oFileDescs is not null)
            {
                if (oFileDescs.Count > 0)
                {
                    foreach (FileDescriptor oFD in oFileDescs)
                    {
                        Guid Id = Guid.NewGuid();
                        await FileDescriptorProcess(oFD, assemblyDocument, Id, ParentID);
                        FileDescriptorsEnumerator? oSubFileDescs = null;
                        try
                        {
                            // A descriptor with no ReferencedFile gives no sub-descriptors, so
                            // there is no recursion below it.
                            if (oFD.ReferencedFile is not null)
                                oSubFileDescs = oFD.ReferencedFile.ReferencedFileDescriptors;
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }
                        if (oSubFileDescs is not null)
                            if (oSubFileDescs.Count > 0) // Recurse into this node
                            {
                                // Only assemblies are descended into. A part that references other
                                // files is recorded but not walked.
                                if (oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType)
                                {
                                    // The child assembly is fetched from Application.Documents by
                                    // full file name and then cast, because the recursion needs an
                                    // AssemblyDocument as parent.
                                    Document ad = Application.Documents.get_ItemByName(oFD.FullFileName);
                                   
                                    await RecurseFileDescriptors(oSubFileDescs, (AssemblyDocument)ad, Id, FileDescriptorProcess);
                                }



                            }
                    }
                }
            }

        }
        /// <summary>
        /// Skips missing or disabled references, any type other than part or assembly, and
        /// descriptors with an empty file name. Anything else becomes one DocumentInfo entry.
        /// </summary>
        private async static Task ProcessFileDescriptor(FileDescriptor oFD, AssemblyDocument parent, Guid Id, Guid ParentID)
        {
            try
            {
                if (oFD is not null)
                {
                    if (oFD.ReferenceMissing || oFD.ReferenceDisabled)
                        return;

                    if (oFD.ReferencedFileType != FileTypeEnum.kPartFileType &&
                           oFD.ReferencedFileType != FileTypeEnum.kAssemblyFileType

                      )
                        return;

                    if (oFD.FullFileName == string.Empty)
                        return;


                    Inventor.Document doc = Application.Documents.get_ItemByName(oFD.FullFileName);
                    
                



                    // The thumbnail is read from the summary property set. When it is null, the
                    // entry's image stays null.
                    IPictureDisp iPictureDisp = GetPropertyValue(doc, "Inventor Summary Information", "Thumbnail");
                    System.Drawing.Image image = null;
                    if (iPictureDisp is not null)
                        image = await PictureConvert.GetPictureFromIPicture(iPictureDisp);




                    // The generated Id goes into AssemblyId or PartId depending on the type, and
                    // the other pair is left empty.
                    documentList.Add(new DocumentInfo()
                    {
                        AssemblyName = oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType ? doc.DisplayName : string.Empty,
                        AssemblyId = oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType ? Id.ToString() : string.Empty,
                        PartName = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? doc.DisplayName : string.Empty,
                        PartId = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? Id.ToString() : string.Empty,
                        ParentId = ParentID.ToString(),
                        ParentName = parent.DisplayName,
                        FullFileName = oFD.FullFileName,
                        DocumentType = GetType(oFD.ReferencedFileType),
                        ComponentNumber = GetPropertyValue(doc, "Design Tracking Properties", "Part Number"),
                        fileDescriptor = oFD,
                        Document = doc,
                        image = image


                    }); ;

                    // Only drops the local reference; the entry still holds the document in
                    // Document.
                    doc = null;


                }


            }
            catch (Exception ex)
            {

                throw ex;
            }


        }



        /// <summary>
        /// The root entry is written to DrawingId and DrawingName whatever the document type, with
        /// DocumentType from GetDocumentType and no thumbnail. A document with no references
        /// returns an empty list.
        /// </summary>
        public async static Task<List<DocumentInfo>> GetAllDocuments(Document document)
        {
            try
            {


                documentList = new List<DocumentInfo>();
                // Get all referenced documents
                FileDescriptorsEnumerator oRefFileDescs = document.File.ReferencedFileDescriptors;
                // return the documentlist when doesnt not have more refenrceds files
                if (oRefFileDescs.Count == 0)
                {

                    return documentList;
                }
                Guid recordId = Guid.NewGuid();
                documentList.Add(new DocumentInfo()
                {
                    DrawingId = recordId.ToString(),
                    DrawingName = document.DisplayName,
                    ParentId = string.Empty,
                    ParentName = string.Empty,
                    FullFileName = document.FullFileName,
                    DocumentType = GetDocumentType(document),
                    Document = document,

                });

                // The argument is a plain Document, so only the Document overload of
                // RecurseFileDescriptors applies, and the method group binds to the matching
                // ProcessFileDescriptor.
                await RecurseFileDescriptors(oRefFileDescs, document, recordId, ProcessFileDescriptor);


                return documentList;

            }
            catch (Exception ex)
            {

                throw ex;
            }
        }




        /// <summary>
        /// Same id and parent linking as the AssemblyDocument walk. Each descriptor is recorded
        /// with the Document overload of ProcessFileDescriptor.
        /// </summary>
        private async static Task RecurseFileDescriptors(FileDescriptorsEnumerator oFileDescs, Document ParentDocument, Guid ParentID, Func<FileDescriptor, Document, Guid, Guid, Task> FileDescriptorProcess)
        {

            if (oFileDescs is not null)
            {
                if (oFileDescs.Count > 0)
                {
                    foreach (FileDescriptor oFD in oFileDescs)
                    {
                        Guid Id = Guid.NewGuid();
                        await ProcessFileDescriptor(oFD, ParentDocument, Id, ParentID);

                        FileDescriptorsEnumerator? oSubFileDescs = null;
                        if (oFD.ReferencedFile is not null)
                        {

                            try
                            {
                                oSubFileDescs = oFD.ReferencedFile.ReferencedFileDescriptors;
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }
                            if (oSubFileDescs is not null)
                                if (oSubFileDescs.Count > 0 && oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType) // Recurse into this node
                                    await RecurseFileDescriptors(oSubFileDescs, Application.Documents.get_ItemByName(oFD.FullFileName), Id, FileDescriptorProcess);
                        }





                    }
                }
            }

        }
        /// <summary>
        /// Unlike the AssemblyDocument version, this one also accepts presentation files and
        /// records ParentPath, but reads no thumbnail. A presentation entry gets empty Assembly and
        /// Part ids and names, because the ternaries only match part or assembly.
        /// </summary>
        private async static Task ProcessFileDescriptor(FileDescriptor oFD, Document parent, Guid Id, Guid ParentID)
        {
            try
            {
                if (oFD is not null)
                {
                    if (oFD.ReferenceMissing || oFD.ReferenceDisabled)
                        return;

                    if (oFD.ReferencedFileType != FileTypeEnum.kPartFileType &&
                          oFD.ReferencedFileType != FileTypeEnum.kAssemblyFileType&&
                           oFD.ReferencedFileType != FileTypeEnum.kPresentationFileType

                      )
                        return;

                    if (oFD.FullFileName == string.Empty)
                        return;


                    Inventor.Document doc = Application.Documents.get_ItemByName(oFD.FullFileName);
              
                    documentList.Add(new DocumentInfo()
                    {
                        AssemblyName = oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType ? doc.DisplayName : string.Empty,
                        AssemblyId = oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType ? Id.ToString() : string.Empty,
                        PartName = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? doc.DisplayName : string.Empty,
                        PartId = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? Id.ToString() : string.Empty,
                        ParentId = ParentID.ToString(),
                        ParentName = parent.DisplayName,
                        ParentPath = parent.FullFileName,
                        FullFileName = oFD.FullFileName,
                        DocumentType = GetType(oFD.ReferencedFileType),
                        ComponentNumber = GetPropertyValue(doc, "Design Tracking Properties", "Part Number"),
                        fileDescriptor = oFD,
                        Document = doc



                    }); ;
                    



                }


            }
            catch (Exception ex)
            {

                throw ex;
            }


        }



        /// <summary>
        /// Maps a file type to the label stored in DocumentType; any type not listed gives "Not
        /// Found".
        /// </summary>
        public static string GetType(FileTypeEnum type)
        {


            switch (type)
            {
                case FileTypeEnum.kPartFileType:
                    return "Part";
                case FileTypeEnum.kAssemblyFileType:
                    return "Assembly";
                case FileTypeEnum.kDrawingFileType:
                    return "Drawing";
                case FileTypeEnum.kPresentationFileType:
                    return "Presentation";
                default:
                    return "Not Found";
            }

        }

        /// <summary>
        /// Same labels as GetType, but taken from an open document's DocumentType.
        /// </summary>
        public static string GetDocumentType(Inventor.Document doc)
        {
            switch (doc.DocumentType)
            {
                case DocumentTypeEnum.kPartDocumentObject:
                    return "Part";
                case DocumentTypeEnum.kAssemblyDocumentObject:
                    return "Assembly";
                case DocumentTypeEnum.kDrawingDocumentObject:
                    return "Drawing";
                case DocumentTypeEnum.kPresentationDocumentObject:
                    return "Presentation";
                default:
                    return "Not Found";
            }
        }

        /// <summary>
        /// Left-pads with zeros: (7, 3) gives "007". A longer number is not cut, so (1234, 3) gives
        /// "1234".
        /// </summary>
        public static string GetConsecutive(int number, int totalLength) => number.ToString().PadLeft(totalLength, '0');

        /// <summary>
        /// Returns the property's Value as dynamic, so callers can assign it to string or
        /// IPictureDisp without a cast. A mismatched type fails only at run time.
        /// </summary>
        public static dynamic GetPropertyValue(Inventor.Document document,string PropertySet,string PropertyName)  => document.PropertySets[PropertySet][PropertyName].Value;
         

        /// <summary>
        /// Produces parents (one ParentDto per assembly reached, root included) and children (one
        /// ClildDto per part). Both are linked by InternalName. With no references, a new Data is
        /// returned before either list is assigned to it.
        /// </summary>
        public async static Task<Data> GetAllRelatedDocuments(Inventor.AssemblyDocument assembly)
        {
        
                lst_chilDto = new List<ClildDto>();
            lst_parentDto = new List<ParentDto>();
            data = new Data();

            // Get all referenced documents
            Inventor.FileDescriptorsEnumerator oFileDescs = assembly.File.ReferencedFileDescriptors;

            if (oFileDescs is null || oFileDescs.Count == 0)
            {
                return data;
            }


       



            // The root assembly is recorded with an empty parent id and name.
            await RecursiveFileDescriptors(oFileDescs, assembly, string.Empty, string.Empty, ProcessFileDescriptor_v2);

            data.lst_childrens = lst_chilDto;
           data.lst_parents=lst_parentDto;
      



            return data;
        }


        /// <summary>
        /// Each assembly is recorded as a ParentDto before its descriptors are walked, so a parent
        /// always precedes its children in lst_parentDto. Its ParentId is the InternalName of the
        /// assembly that contains it.
        /// </summary>
        private async static Task RecursiveFileDescriptors(FileDescriptorsEnumerator oFileDescs, AssemblyDocument assembly,string parentId,string ParentName, Func<FileDescriptor, AssemblyDocument, Task> FileDescriptorProcess)
        {
            Inventor.Document doc = Application.Documents.get_ItemByName(assembly.FullFileName);
            // Parent entries leave ComponentNumber and FullFileName empty and start with Rename
            // false and NewName empty. Document is taken from Application.Documents by the
            // assembly's full name.
            lst_parentDto.Add(new ParentDto()
            {
                Name= assembly.DisplayName,
                AssemblyId = assembly.InternalName,
                ParentId = parentId,
                ParentName = ParentName,
                ComponentNumber ="",
                    FullFileName = "",
                    DocumentType = "Assembly",
                Rename = false,
                NewName = "",
                Document = doc

            }); ;

            foreach (FileDescriptor oFD in oFileDescs)
            {
                await FileDescriptorProcess(oFD, assembly);
                FileDescriptorsEnumerator? oSubFileDescs = null;
                if (oFD.ReferencedFile is not null)
                {
                   
                    try
                    {
                        oSubFileDescs = oFD.ReferencedFile.ReferencedFileDescriptors;
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    if (oSubFileDescs is not null)
                        if (oSubFileDescs.Count > 0 && oFD.ReferencedFileType == FileTypeEnum.kAssemblyFileType) // Recurse into this node
                        {
                            Inventor.Document ad = Application.Documents.get_ItemByName(oFD.FullFileName);
                            // The sub-assembly's InternalName and DisplayName become the parent id
                            // and name recorded for it.
                            await RecursiveFileDescriptors(oSubFileDescs, (AssemblyDocument)ad, ad.InternalName, ad.DisplayName, FileDescriptorProcess);
                        }

                }             

            }
        
        }
        /// <summary>
        /// Records parts only. AssemblyId is the owning assembly's InternalName, matching that
        /// assembly's ParentDto.AssemblyId. Since non-parts return early, the part branch of each
        /// ternary is always the one taken.
        /// </summary>
        private async static Task ProcessFileDescriptor_v2(FileDescriptor oFD, AssemblyDocument assem)
        {
            if (oFD is not null)
            {
                if (oFD.ReferenceMissing || oFD.ReferenceDisabled)
                    return;

                if (oFD.ReferencedFileType != FileTypeEnum.kPartFileType)
                    return;

                if (oFD.FullFileName == string.Empty)
                    return;


                Inventor.Document doc = Application.Documents.get_ItemByName(oFD.FullFileName);
                // Part Number is found by scanning the property sets and their properties by name,
                // then converted with ToString. The thumbnail comes from doc.Thumbnail.
                var propSet=doc.PropertySets.OfType<PropertySet>().FirstOrDefault(ps => ps.Name == "Design Tracking Properties");
                var props = propSet.OfType<Inventor.Property>();
                var prop = props.FirstOrDefault(pro => pro.Name == "Part Number");

                System.Drawing.Image image = await PictureConvert.GetPictureFromIPicture(doc.Thumbnail);
                lst_chilDto.Add(new ClildDto()
                {
                    Name = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? doc.DisplayName : "",
                    PartId = oFD.ReferencedFileType == FileTypeEnum.kPartFileType ? doc.InternalName : "",
                    AssemblyId = assem.InternalName,
                     AssemblyName= assem.DisplayName,
                    FullFileName = oFD.FullFileName,
                    DocumentType = GetType(oFD.ReferencedFileType),
                    FileDescriptor = oFD,
                    ComponentNumber = prop.Value.ToString(),
                    Document = doc,
                    Image= image

                }); ;

                doc = null;
                prop = null;
           
            }

        }
    }
}
