/*
 * Places frame members in the active Inventor assembly from definitions loaded out of a JSON file
 * or an Excel sheet. For each member, GenerateFrame derives a direction from the member's end
 * points and finds its Content Center family. It then inserts the family's first size row, rotated
 * so the profile's Z axis follows the member and moved to its start point. After all inserts it
 * asks the Frame Generator add-in, through FrameUtils, to trim the member ends.
 */
using ClosedXML.Excel;
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using Prj_FrameGenerator.dtos;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.IsolatedStorage;
using System.Reflection;
using System.Runtime.Serialization.Formatters;
using System.Text;
using System.Windows.Forms;

namespace Prj_FrameGenerator.Helpers
{
    public class AutoFrameBuilder
    {
        private Inventor.Application _invApp;
        private Inventor.AssemblyDocument asmDoc;

        public AutoFrameBuilder(Inventor.Application invApp)
        {
            _invApp = invApp;
            asmDoc = _invApp.ActiveDocument as Inventor.AssemblyDocument;

            // Construction fails with an exception when no assembly is active, whereas
            // GenerateFrame only shows a message and returns.
            if (asmDoc == null)
            {
                throw new InvalidOperationException("Active document is not an assembly.");
            }
        }


        public void GenerateFrame(List<FrameMember> frameMembers)
        {
            asmDoc = _invApp.ActiveDocument as Inventor.AssemblyDocument;
            if (asmDoc == null)
            {
                MessageBox.Show("Open or create an Assembly document to generate the frame.");
                return;
            }

            var tg = _invApp.TransientGeometry;
            var memberList = new List<(string memberName, double length)>();

            foreach (var member in frameMembers)
            {
                var start = tg.CreatePoint(member.StartPoint.X, member.StartPoint.Y, member.StartPoint.Z);
                var end = tg.CreatePoint(member.EndPoint.X, member.EndPoint.Y, member.EndPoint.Z);
                // Example: start (0,0,0) and end (3,4,0) give the vector (3,4,0) with length 5.
                var direction = tg.CreateVector(end.X - start.X, end.Y - start.Y, end.Z - start.Z);
                var length = direction.Length;

                var memberName = InsertFrameFromContentCenter(member, start, direction);
                // A member whose family lookup failed returns null and is left out of the list,
                // and the loop goes on with the next member.
                if (!string.IsNullOrEmpty(memberName))
                    memberList.Add((memberName, length));
            }

            // Apply trimming
            TrimConnections();
        }





        private Inventor.ContentFamily GetContentFamily(Inventor.ContentCenter contentCenter, string standardName, string categoryName, string familyName)
        {

            // Either missing level shows a message and yields null; standardName appears only in
            // the message text and plays no part in the lookup.
            dynamic category = contentCenter.CategoryManager.GetCategory(categoryName, string.Empty);
            if (category == null)
            {
                MessageBox.Show("Content Center category not found: " + categoryName);
                return null;
            }

            var family = category.FamilyManager.GetFamily(familyName);
            if (family == null)
            {
                MessageBox.Show($"Content Center family not found: {standardName}/{categoryName}/{familyName}");
                return null;
            }

            return family;
        }


        private string InsertFrameFromContentCenter(FrameMember member, Inventor.Point start, Inventor.Vector direction)
        {
            Inventor.ContentCenter contentCenter = _invApp.ContentCenter;

            // Get family
            Inventor.ContentFamily family = GetContentFamily(contentCenter, member.StandardName, member.CategoryName, member.FamilyName);

            if (family == null) return null;

            // Compute rotation angle from the profile's length axis (Z) to the member's direction
            direction.Normalize();
            var profileAxis = _invApp.TransientGeometry.CreateVector(0, 0, 1);
            // The angle is the acos of the dot product of the unit Z axis and the unit direction,
            // taken about Z × direction; direction (1,0,0) gives π/2 about (0,1,0), which turns Z
            // onto X.
            var angle = Math.Acos(profileAxis.DotProduct(direction));
            var rotationAxis = profileAxis.CrossProduct(direction);
            if (rotationAxis.Length == 0) rotationAxis = _invApp.TransientGeometry.CreateVector(1, 0, 0); // along Z: no turn or a half turn
            Inventor.ContentTableRow frame;

            // Inventor collections are 1-based, so index 1 is the first row of the family table.
            frame = family.TableRows[1]; // Use the first size row

            // Create transformation matrix to position frame
            var matrix = _invApp.TransientGeometry.CreateMatrix();
            direction.Normalize();
            matrix.SetToRotation(angle, rotationAxis, _invApp.TransientGeometry.CreatePoint(0, 0, 0));
            // Cells (1..3,4) form the translation column of the 4×4 matrix, so the profile's
            // origin lands on the member's start point after the rotation about the origin.
            matrix.Cell[1, 4] = start.X;
            matrix.Cell[2, 4] = start.Y;
            matrix.Cell[3, 4] = start.Z;

            // Insert into document
            return asmDoc.ComponentDefinition.Occurrences.Add((string)((dynamic)frame).FileName, matrix).Name;
        }

        /// <summary>
        /// Runs once per GenerateFrame after every insert attempt, handing the trim to FrameUtils,
        /// which reports its own failures by message box.
        /// </summary>
        private void TrimConnections()
        {

            FrameUtils.TrimFrameEnds(_invApp);

        }

        public List<FrameMember> LoadFromJson(string path)
        {
            string json = "";
            using (StreamReader reader = new StreamReader(path))
            {
                json = reader.ReadToEnd();
            }

            return JsonConvert.DeserializeObject<List<FrameMember>>(json);
        }

        public List<FrameMember> LoadFromExcel(string path)
        {
            var members = new List<FrameMember>();
            using var workbook = new XLWorkbook(path);
            var sheet = workbook.Worksheet(1);

            int row = 2;
            var tg = _invApp.TransientGeometry;
            // Row 1 is skipped as a header, and reading stops at the first row whose column A is
            // empty, so a blank row ends the import.
            while (!sheet.Cell(row, 1).IsEmpty())
            {
                try { 
                       // Columns 1–3 hold the start X, Y, Z, columns 4–6 the end X, Y, Z, and
                       // columns 7–9 the standard, category and family names.
                       var start = tg.CreatePoint(
            sheet.Cell(row, 1).GetDouble(),
            sheet.Cell(row, 2).GetDouble(),
            sheet.Cell(row, 3).GetDouble());

                    var end = tg.CreatePoint(
                        sheet.Cell(row, 4).GetDouble(),
                        sheet.Cell(row, 5).GetDouble(),
                        sheet.Cell(row, 6).GetDouble());

                    members.Add(new FrameMember
                    {
                        StartPoint = start,
                        EndPoint = end,
                        StandardName = sheet.Cell(row, 7).GetString(),
                        CategoryName = sheet.Cell(row, 8).GetString(),
                        FamilyName = sheet.Cell(row, 9).GetString()
                    });

                }
                catch (Exception ex)
                {
                    // A row that fails to parse is reported and skipped, and the loop still
                    // advances to the next row.
                    MessageBox.Show($"Error reading row {row}: {ex.Message}");
                }

                row++;
            }

            return members;
        }


    }
}
