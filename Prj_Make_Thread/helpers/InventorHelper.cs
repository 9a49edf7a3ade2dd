/*
 * Wraps the Inventor API queries and edits used when making a thread. GetSelectedFaceData checks
 * that the active selection is exactly one cylindrical face plus one edge. It packages them with
 * the face's cylinder and with whether the face is an inside surface, which
 * IsCylindricalFaceInterior decides. Other helpers read the extent direction of an extrude or hole
 * feature and add a work plane at a right angle through an axis. They also turn the part's length
 * units into the abbreviation that converDistance uses to convert from centimetres. Several
 * methods read Global.app, so it must be set before they run.
 */
using Inventor;
using Prj_Common;
using Prj_Make_Thread.dtos;
using System;
using System.Linq;
using Point = Inventor.Point;
using Point2d = Inventor.Point2d;

namespace Prj_Make_Thread.helpers
{
    static class InventorHelper
    {
        /// <summary>
        /// Reads the Type property by late-bound reflection, so any COM selection object can be
        /// classified without first casting it to a specific interface.
        /// </summary>
        public static ObjectTypeEnum GetObjType(object obj)
        {

            return (ObjectTypeEnum)obj.GetType().InvokeMember("Type", System.Reflection.BindingFlags.GetProperty, null, obj, null);

        }

        public static bool IsCylindricalFace(Face face)
        {
            if (face != null && face.SurfaceType == SurfaceTypeEnum.kCylinderSurface)
            {
                return true;
            }

            return false;
        }
        /// <summary>
        /// Decides whether a cylindrical face is an inside surface, such as a hole wall, by moving
        /// the face's mid-parameter point along its normal by one radius. A normal pointing toward
        /// the axis lands the point on the axis, so a line through it in the axis direction is
        /// colinear with the axis. An outward normal lands the point two radii away and the test
        /// fails. The face must have Cylinder geometry, because the radius and axis are read from
        /// it.
        /// </summary>
        public static bool IsCylindricalFaceInterior(Face oFace)
        {
            Cylinder oCylinder = oFace.Geometry as Cylinder;

            // find point at middle of face
            double[] dPoint = { 0.5, 0.5 };
            double[] dPointCoords = new double[3];
            // Parameter (0.5, 0.5) is the centre of the face's parameter range, which gives a
            // point on the surface itself.
            oFace.Evaluator.GetPointAtParam(ref dPoint, ref dPointCoords);
            Point oPoint = Global.app.TransientGeometry.CreatePoint(dPointCoords[0], dPointCoords[1], dPointCoords[2]);

            // find normal at point
            double[] nPoint = new double[3];
            oFace.Evaluator.GetNormal(ref dPoint, ref nPoint);
            Vector oNormalVector = Global.app.TransientGeometry.CreateVector(nPoint[0], nPoint[1], nPoint[2]);

            //Extend the normal vector to the cylinder surface 
            oNormalVector.ScaleBy(oCylinder.Radius);

            // find point on cylinder by translating model point to cylinder surface
            Point oPursPoint = oPoint;
            // oPursPoint refers to the same point object as oPoint, so this translation moves that
            // point in place.
            oPursPoint.TranslateBy(oNormalVector);

            // test if the found cylinder surface point and extended normal vector are colinear with cylinder axis
            Line oAxis = Global.app.TransientGeometry.CreateLine(oCylinder.BasePoint, oCylinder.AxisVector.AsVector());
            Line oProjPointLine = Global.app.TransientGeometry.CreateLine(oPursPoint, oCylinder.AxisVector.AsVector());
            if (oProjPointLine.get_IsColinearTo(oAxis, 0) == true)
            {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Returns null unless the selection holds exactly two entities, one cylindrical face and
        /// one edge, in either order. Otherwise it fills a FaceData with both entities, the
        /// cylinder geometry and the inside/outside flag.
        /// </summary>
        public static FaceData GetSelectedFaceData(Inventor.Application app)
        {
            SelectSet selectSet = app.ActiveDocument.SelectSet;

            if (selectSet.Count <= 0)
            {
                return null;
            }
            if(selectSet.Count != 2)
            {
                return null;
            }

            Face oFace = null;
            Edge oEdge = null;

            foreach (object selectedObject in selectSet)
            {
                // check if new selection is a face
                if (GetObjType(selectedObject) == ObjectTypeEnum.kFaceObject)
                {
                    // attempt to cast to face type
                    oFace = selectedObject as Face;
                    // A selected face that is not cylindrical rejects the whole selection at once.
                    if (IsCylindricalFace(oFace) == false)
                    {
                        return null;
                    }
                }
                // check if new selection is an edge
                if (GetObjType(selectedObject) == ObjectTypeEnum.kEdgeObject)
                {
                    // attempt to cast to edge type
                    oEdge = selectedObject as Edge;
                }
            }
            // Two faces or two edges leave one of these variables null, so such selections are
            // rejected here.
            if(oFace is null || oEdge is null)
            {
                return null;
            }
            return new FaceData()
            {
                face = oFace,
                edge = oEdge,
                interior = IsCylindricalFaceInterior(oFace),
                cylinder = oFace.Geometry as Cylinder
            };

        }


        /// <summary>
        /// Returns the direction of a distance extent on an extrude or hole feature; any other
        /// feature type or extent type gets the positive direction.
        /// </summary>
        public static PartFeatureExtentDirectionEnum GetPartFeatureExtentDirection(PartFeature partFeature)
        {
            PartFeatureExtentDirectionEnum defaultDirection = PartFeatureExtentDirectionEnum.kPositiveExtentDirection;

            if (partFeature.Type == ObjectTypeEnum.kExtrudeFeatureObject)
            {
                ExtrudeFeature extrudeFeature = partFeature as Inventor.ExtrudeFeature;
                ExtrudeDefinition definition = extrudeFeature.Definition;

                if (definition.ExtentType == PartFeatureExtentEnum.kDistanceExtent)
                {

                    DistanceExtent dExtent = definition.Extent as DistanceExtent;

                    return dExtent.Direction;
                }

            }

            if (partFeature.Type == ObjectTypeEnum.kHoleFeatureObject)
            {
                HoleFeature holeFeature = partFeature as Inventor.HoleFeature;
        
                switch (holeFeature.ExtentType)
                {
                    case PartFeatureExtentEnum.kDistanceExtent:
                        DistanceExtent dExtent = holeFeature.Extent as DistanceExtent;
                        return (dExtent.Direction);

                    default:
                       
                        return defaultDirection;
                        

                }
            }
            return  defaultDirection;
        }

        /// <summary>
        /// Adds a work plane through the axis at 90 to one of the first three work planes of the
        /// definition, trying each in turn; the collection index starts at 1. When a call throws,
        /// the exception is discarded and the next reference plane is tried. If all three throw,
        /// null is returned.
        /// </summary>
        public static WorkPlane CreateWorkPlane(WorkAxis workAxis, PartComponentDefinition oComDef)
        {
            WorkPlane oWorkPlane = null;
            try
            {
                oWorkPlane = oComDef.WorkPlanes.AddByLinePlaneAndAngle(workAxis, oComDef.WorkPlanes[1], 90, false);

                return oWorkPlane;
            }
            catch (Exception ex)
            {
            }

            try
            {
                 oWorkPlane = oComDef.WorkPlanes.AddByLinePlaneAndAngle(workAxis, oComDef.WorkPlanes[2], 90, false);

                return oWorkPlane;

            }
            catch (Exception ex)
            {
            }

            try
            {
                oWorkPlane = oComDef.WorkPlanes.AddByLinePlaneAndAngle(workAxis, oComDef.WorkPlanes[3], 90, false);

                return oWorkPlane;

            }
            catch (Exception ex)
            {
            }

            return oWorkPlane;
        }
        /// <summary>
        /// Maps the part's length units to the abbreviation that converDistance expects; any unit
        /// not listed falls back to "cm".
        /// </summary>
        public static string GetUnitDocument(PartDocument pDoc)
        {
            UnitsTypeEnum unitsType = pDoc.UnitsOfMeasure.LengthUnits;

            string tipoUnidad;

            switch (unitsType)
            {
                case UnitsTypeEnum.kCentimeterLengthUnits:
                    tipoUnidad = "cm";
                    break;
                case UnitsTypeEnum.kMillimeterLengthUnits:
                    tipoUnidad = "mm";
                    break;
                case UnitsTypeEnum.kMeterLengthUnits:
                    tipoUnidad = "m";
                    break;
                case UnitsTypeEnum.kKilometerLengthUnits:
                    tipoUnidad = "km";
                    break;
                case UnitsTypeEnum.kInchLengthUnits:
                    tipoUnidad = "in";
                    break;
                case UnitsTypeEnum.kFootLengthUnits:
                    tipoUnidad = "ft";
                    break;
                case UnitsTypeEnum.kYardLengthUnits:
                    tipoUnidad = "yd";
                    break;
                case UnitsTypeEnum.kMileLengthUnits:
                    tipoUnidad = "mi";
                    break;
                default:
                    tipoUnidad = "cm";
                    break;
            }

            return tipoUnidad;
        }

        /// <summary>
        /// Converts a length from centimetres, the Inventor API's internal length unit, into the
        /// given abbreviation. For example, 2.54 with "in" gives 1. "cm" and any unrecognised
        /// string return the value unchanged.
        /// </summary>
        public static double converDistance(double distance, string unitMeasure)
        {
            switch (unitMeasure)
            {
                case "in":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "in");

                case "mm":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "mm");

                case "m":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "m");

                case "mi":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "mi");

                case "ft":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "ft");

                case "yd":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "yd");

                case "km":
                    return Global.app.UnitsOfMeasure.ConvertUnits(distance, "cm", "km");

                default:
                    return distance;
            }
        }

        /// <summary>
        /// Treats two edges as the same when their vertices match within 1e-6, comparing in order:
        /// start with start and stop with stop.
        /// </summary>
        public static bool AreEdgesSame(Edge edge1, Edge edge2)
        {
            const double epsilon = 1e-6; // Tolerancia para la comparación de coordenadas

            // Compara las coordenadas de los vértices de inicio
            bool startVertexEqual = edge1.StartVertex.Point.IsEqualTo(edge2.StartVertex.Point, epsilon);

            // Compara las coordenadas de los vértices de parada
            bool stopVertexEqual = edge1.StopVertex.Point.IsEqualTo(edge2.StopVertex.Point, epsilon);

            // Devuelve verdadero si ambos vértices son iguales
            return startVertexEqual && stopVertexEqual;
        }
    }
}
