/*
 * Loads a job file into the shared GarroLor job state and answers geometry, section and connection
 * questions against that loaded data. Every load first copies the source to one fixed path in the
 * data folder and points BasicTool.JobFile at it, so the original file is never opened directly.
 * InitializeJob then rebuilds the derived tables (default materials, colours, polygons and
 * optional detail) and re-reads the job, and the lookup helpers afterwards read the static JobData
 * arrays and FrameBuilder.Members. The helpers therefore give meaningful results only after a
 * successful load, and GetPinPoint also needs FrameBuilder.Members to be populated.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;

using GarroLor;

using DalraVik;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Versioning;
using System.Security.Cryptography;
using System.Windows.Forms;
using DiffCommon;


namespace App.Conversion
{
  internal class JobLoader
  {
    /// <summary>
    /// Returns true only when ReadAllJobData reports success; a false result or any exception shows
    /// an error box and returns false.
    /// </summary>
    internal static bool TryLoadJobFile(string sourcePath)
    {
      bool loaded = false;
      string errorMessage = "";
      try
      {
        string jobFile = CopyToTemp(sourcePath);
        GarroLor.BasicTool.JobFile = jobFile;
        if (GarroLor.JobData.ReadAllJobData(jobFile, "", 0, -1))
        {
          loaded = true;
        }
      }
      catch (System.Exception ex)
      {
        errorMessage = ex.Message;
      }
      if (!loaded)
      {
        string message = StringTable.ReadTextAt19300Length38();
        if (errorMessage != "")
        {
          // The separator and exception text are appended only when an exception was caught, so a
          // plain read failure shows just the base message.
          message = message + StringTable.Fragment16Len4() + errorMessage;
        }
        System.Windows.Forms.MessageBox.Show(message, DalraVik.ClsMain.SystemName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
      }
      return loaded;
    }
    /// <summary>
    /// Unlike TryLoadJobFile, exceptions are not caught here and no message is shown; a failed read
    /// simply returns false before anything is written back.
    /// </summary>
    internal static bool InitializeJob(string sourcePath, bool makeDetail = false)
    {
      string jobFile = CopyToTemp(sourcePath);
      GarroLor.BasicTool.JobFile = jobFile;
      if (!GarroLor.JobData.ReadAllJobData(jobFile, "", 0, -1))
      {
        return false;
      }
      GarroLor.DB db = new GarroLor.DB(jobFile, "");
      GarroLor.FileFormat.MateFcCtrlxStructure[] mateFc = new GarroLor.FileFormat.MateFcCtrlxStructure[0];
      // An empty material table is replaced by the default set and written back, so later reads of
      // this job always find entries.
      db.ReadMateFcAll(ref mateFc);
      if (!mateFc.Any())
      {
        mateFc = GarroLor.DefaultDataSet.SetDefaultMateFc();
        db.WriteMateFcAll(mateFc);
      }
      GarroLor.FileFormat.MateTkCtrlxStructure[] mateTk = new GarroLor.FileFormat.MateTkCtrlxStructure[0];
      db.ReadMateTkAll(ref mateTk);
      if (!mateTk.Any())
      {
        mateTk = GarroLor.DefaultDataSet.SetDefaultMateTk();
        db.WriteMateTkAll(mateTk);
      }

      GarroLor.ColorTool.Init(fileCreate: true);
      // Existing polygons are deleted before MakePolygon rebuilds them from the job, and the
      // rebuilt JobData.PolygonArray is then written to the same file.
      GarroLor.JobData.DeletePolyAll(jobFile);
      GarroLor.Poly3D.PolyNodeClass[] polyNodes = null;
      GarroLor.Poly3D.MakePolygon(null, jobFile, fRead: true, null, ref polyNodes, bSetAddMove: false);
      new GarroLor.DB(jobFile, "").WritePolygon3DArray(GarroLor.JobData.PolygonArray);

      // Detail geometry is built only when the caller asks for it and the detailed setting is on.
      if (makeDetail && AppState.Settings.IsDetailed)
      {
        GarroLor.Detail3D.MakeDetail3D("", true, 0);
        new GarroLor.DB(jobFile, "").WriteDetail3DArray(0, GarroLor.JobData.DetailArray);
      }

      // The job is re-read after writing so the in-memory state matches what was just stored; the
      // result of this second read is ignored and the method still returns true.
      GarroLor.JobData.ReadAllJobData(jobFile, "", 0, -1);
      return true;
    }

    /// <summary>
    /// The destination name is fixed, so each call overwrites the previous copy, and the returned
    /// path is what the callers store as the shared job file.
    /// </summary>
    internal static string CopyToTemp(string sourcePath)
    {
      string tempPath = DataFolderManager.DataFolderPath + StringTable.ReadTextAt19098Length20();
      System.IO.File.Copy(sourcePath, tempPath, overwrite: true);

      return tempPath;
    }
    /// 指定したノードIDから、
    /// ノードが面するX方向通り、Y方向通り、Z方向通りの番号を求めます
    internal static void LocateNode(int nodeID, out int xNo, out int yNo, out int zNo, out XYZ position)
    {
      // Plane type 1 gives the X number and type 2 the Y number; a plane matches when its VID
      // equals either of the node's two VIDs, and -1 is returned for any axis with no matching
      // plane.
      GarroLor.FileFormat.KEINODExStructure nodeData = GarroLor.JobData.KeiNode.Remove0().ToList().Find(x => x.ID == nodeID);
      var verticalPlanes = GarroLor.JobData.VerticalPlane.Remove0().ToList();
      var xPlanes = verticalPlanes.Where(x => x.Syu == 1).ToList();
      xNo = xPlanes.Find(x => x.VID == nodeData.VID1 || x.VID == nodeData.VID2)?.Tno ?? -1;
      var yPlanes = verticalPlanes.Where(x => x.Syu == 2).ToList();
      yNo = yPlanes.Find(x => x.VID == nodeData.VID1 || x.VID == nodeData.VID2)?.Tno ?? -1;
      var horizontalPlanes = GarroLor.JobData.HorizontalPlane.Remove0().ToList();
      zNo = horizontalPlanes.Find(x => x.HID == nodeData.HID)?.Zno ?? -1;
      position = nodeData.Pos();

    }

    /// 部材種別を内部の番号に変更する
    internal static int GetBeamCode(DalraVik.EnumBuzai buzai)
    {
      // Any value not listed falls through to 8, the same code as 基礎大梁.
      switch (buzai)
      {
        case DalraVik.EnumBuzai.片持基礎小梁: return 13;
        case DalraVik.EnumBuzai.基礎小梁: return 12;
        case DalraVik.EnumBuzai.片持小梁: return 15;
        case DalraVik.EnumBuzai.小梁: return 14;
        case DalraVik.EnumBuzai.片持基礎大梁: return 9;
        case DalraVik.EnumBuzai.基礎大梁: return 8;
        case DalraVik.EnumBuzai.片持大梁: return 11;
        case DalraVik.EnumBuzai.大梁: return 10;
      }
      return 8;
    }

    /// GGG断面の鉄筋径を求める
    internal static string GetRebarSpec(int floor, int frame, int axis, int position, string rebar)
    {
      // A blank or whitespace-only rebar string, or one equal to the table value below, yields an
      // empty result without querying the job data.
      if (rebar.Trim() == "")
      {
        return "";
      }
      if (rebar.Trim() == StringTable.Ө())
      {
        return "";
      }
      return GarroLor.JobData.GetMateRebar(floor, frame, axis, position, rebar);
    }

    /// 鉄筋径の文字列を名称と数値に分けて返す
    internal static void SplitUnitText(string source, out string name, out double value)
    {
      name = "";
      value = 0d;
      if (source == "")
      {
        return;
      }
      string text = "";
      for (int i = 0; i < source.Length; i++)
      {
        string item = source.Substring(i, 1);
        if (item == StringTable.ReadTextAt585Length2() || item == StringTable.ReadTextAt312Length2() || item == StringTable.ReadTextAt134Length2() || item == StringTable.ReadTextAt612Length2() || item == StringTable.ReadTextAt1854Length2() || item == StringTable.ReadTextAt2514Length2() || item == StringTable.ReadTextAt1852Length2() || item == StringTable.ReadTextAt2880Length2() || item == StringTable.ReadTextAt1862Length2() || item == StringTable.ReadTextAt1866Length2() || item == StringTable.Fragment448Len2())
        {
          text += item;
        }
        else
        {
          name += item;
        }
      }
      // If the collected text does not parse, TryParse leaves value at 0, the same as for an empty
      // source.
      double.TryParse(text, out value);
    }

    /// 接続している梁の番号と始点・終点の座標を返す
    internal static void CollectConnections(GarroLor.FileFormat.GGGSTAxStructure sta, int gid, int side, GarroLor.FileFormat.KEINODExStructure node, XYZ point, out System.Collections.Generic.List<int> connectIds, out System.Collections.Generic.List<int> connectSides, out System.Collections.Generic.List<XYZ> startPoints, out System.Collections.Generic.List<XYZ> endPoints)
    {
      // names is shared by reference between both searches and is not returned to the caller.
      string[] names = new string[0];
      connectIds = new System.Collections.Generic.List<int>();
      connectSides = new System.Collections.Generic.List<int>();
      startPoints = new System.Collections.Generic.List<XYZ>();
      endPoints = new System.Collections.Generic.List<XYZ>();
      // GGG
      int[] gggIds = new int[0];
      int[] gggSides = new int[0];
      GarroLor.CoordTool.Point3D[] gggStarts = new GarroLor.CoordTool.Point3D[0];
      GarroLor.CoordTool.Point3D[] gggEnds = new GarroLor.CoordTool.Point3D[0];
      GarroLor.CalcSub.SearchConnectRGG(sta, gid, side, node, point.ToPoint3D(), ref names, ref gggIds, ref gggSides, 8, ref gggStarts, ref gggEnds);
      connectIds.AddRange(gggIds.Remove0().ToList());
      connectSides.AddRange(gggSides.Remove0().ToList());
      startPoints.AddRange(gggStarts.Remove0().Select(x => x.ToXYZ()).ToList());
      endPoints.AddRange(gggEnds.Remove0().Select(x => x.ToXYZ()).ToList());
      // SGG
      int[] sggIds = new int[0];
      int[] sggSides = new int[0];
      GarroLor.CoordTool.Point3D[] sggStarts = new GarroLor.CoordTool.Point3D[0];
      GarroLor.CoordTool.Point3D[] sggEnds = new GarroLor.CoordTool.Point3D[0];
      GarroLor.CalcSub.SearchConnectSGG(sta, gid, side, node, point.ToPoint3D(), ref names, ref sggIds, ref sggSides, 2, ref sggStarts, ref sggEnds);
      connectIds.AddRange(sggIds.Remove0().ToList());
      connectSides.AddRange(sggSides.Remove0().ToList());
      startPoints.AddRange(sggStarts.Remove0().Select(x => x.ToXYZ()).ToList());
      endPoints.AddRange(sggEnds.Remove0().Select(x => x.ToXYZ()).ToList());

    }
    /// OCI判別
    internal static DalraVik.EnumOCI GetConnectionOrientation(GarroLor.FileFormat.GGGHAIxStructure hai, GarroLor.FileFormat.GGGSTAxStructure sta)
    {
      // 始点,終点の各支持状態を調べる O = 0,I = 1
      int startState = 0;
      int endState = 0;
      bool startFixed = false;
      bool endFixed = false;
      if (hai.OutIn.S == StringTable.ReadTextAt88Length2())
      {
        startState = 0;
        startFixed = true;
      }
      if (hai.OutIn.S == StringTable.ReadTextAt248Length2())
      {
        startState = 1;
        startFixed = true;
      }
      if (hai.OutIn.E == StringTable.ReadTextAt88Length2())
      {
        endState = 0;
        endFixed = true;
      }
      if (hai.OutIn.E == StringTable.ReadTextAt248Length2())
      {
        endState = 1;
        endFixed = true;
      }
      // 仕口を判定する
      if (!(startFixed & endFixed))
      {
        var startNode = GarroLor.CalcSub.GetPolyNode(hai.SNodeID);
        var endNode = GarroLor.CalcSub.GetPolyNode(hai.ENodeID);
        // Each end point is the polygon node position shifted by the member's start or end offset.
        var startPoint = startNode.Pos() + hai.OffsetRC.PosS();
        var endPoint = endNode.Pos() + hai.OffsetRC.PosE();
        System.Collections.Generic.List<XYZ> connectStarts;
        System.Collections.Generic.List<XYZ> connectEnds;
        System.Collections.Generic.List<int> connectIds;
        System.Collections.Generic.List<int> connectSides;
        CollectConnections(sta, hai.GID, 0, startNode, startPoint, out connectIds, out connectSides, out connectStarts, out connectEnds);
        // A connection whose plan angle to this member lies within 45 degrees of parallel in
        // either direction sets the end to 1; for example 30 or -170 sets it, while 90 leaves it
        // at 0.
        for (int k = 1; !startFixed && k < connectStarts.Count; k++)
        {
          double angle = GetLineAngle(startPoint, endPoint, connectStarts[k], connectEnds[k]);
          if (-180.0 <= angle && angle <= -135.0 || -45.0 <= angle && angle <= 0.0 || 0.0 <= angle && angle <= 45.0 || 135.0 <= angle && angle <= 180.0)
          {
            startState = 1;
            break;
          }
        }
        CollectConnections(sta, hai.GID, 1, endNode, endPoint, out connectSides, out connectIds, out connectStarts, out connectEnds);
        for (int k = 1; !endFixed && k < connectStarts.Count; k++)
        {
          double angle2 = GetLineAngle(startPoint, endPoint, connectStarts[k], connectEnds[k]);
          if (-180.0 <= angle2 && angle2 <= -135.0 || -45.0 <= angle2 && angle2 <= 0.0 || 0.0 <= angle2 && angle2 <= 45.0 || 135.0 <= angle2 && angle2 <= 180.0)
          {
            endState = 1;
            break;
          }
        }
      }
      // The two end states map to the result: 0 and 1 gives OCI, 1 and 0 gives ICO, 1 and 1 gives
      // ICI, and 0 and 0 gives OCO.
      if (startState == 0 && endState == 1)
      {
        return DalraVik.EnumOCI.OCI;
      }
      if (startState == 1 && endState == 0)
      {
        return DalraVik.EnumOCI.ICO;
      }
      if (startState == 1 && endState == 1)
      {
        return DalraVik.EnumOCI.ICI;
      }
      if (startState == 0 && endState == 0)
      {
        return DalraVik.EnumOCI.OCO;
      }
      return DalraVik.EnumOCI.OCI;
    }

    /// ノードデータから XYZ座標を取得
    internal static bool GetNodeCoords(GarroLor.FileFormat.KEINODExStructure node, out int x, out int y, out int z, out string xName, out string yName, out string zName)
    {
      // All outputs start at zero or empty so they are defined even if the GarroLor call returns
      // false without filling them.
      x = 0;
      y = 0;
      z = 0;
      xName = "";
      yName = "";
      zName = "";
      return GarroLor.CalcSub.GetPolyNodeXYZ(node, ref x, ref y, ref z, ref xName, ref yName, ref zName);
    }

    /// GGG断面データのセット
    internal static int SaveGggStaData(GarroLor.FileFormat.GGGHAIxStructure hai, int index, string name, out string message)
    {
      // message starts empty and is filled by the called routine; the returned int comes straight
      // from SetGGGstaData.
      message = "";
      return GarroLor.SetDataClass.SetGGGstaData(hai, index, name, ref message);
    }

    /// WWW断面データのセット
    internal static int SaveWwwStaData(string name, out string message)
    {
      message = "";
      return GarroLor.SetDataClass.SetWWWstaData(name, ref message);
    }

    internal static int SaveBbbStaData(string name, out string message)
    {
      message = "";
      return GarroLor.SetDataClass.SetBBBstaData(name, ref message);
    }


    /// 配筋パターンと形状に合わせた角度を取得
    internal static double GetAnglePattern(GarroLor.FileFormat.CCCSTAxStructure sta, GarroLor.FileFormat.CCCHAIxStructure hai, bool isBottom = false)
    {
      // isBottom chooses the bottom pattern and shape instead of the top ones.
      string pattern = (isBottom ? sta.BPat : sta.TPat);
      string shape = (isBottom ? sta.BXShape.KEI : sta.TXShape.KEI);
      if (pattern == StringTable.Б() || pattern == StringTable.ReadTextAt654Length2())
      {
        // For the first two patterns the angle depends on the shape: a shape outside the four
        // listed values uses AngleS.Y, one of them uses AngleS.X.
        if (!(shape == StringTable.Б()) && !(shape == StringTable.ReadTextAt5146Length4()) && !(shape == StringTable.ReadTextAt5190Length4()) && !(shape == StringTable.ReadTextAt5224Length4()))
        {
          return hai.AngleS.Y;
        }
        return hai.AngleS.X;
      }
      if (pattern == StringTable.ReadTextAt104Length2())
      {
        return hai.AngleS.X;
      }
      if (pattern == StringTable.В())
      {
        return hai.AngleS.X;
      }
      if (pattern == StringTable.ReadTextAt818Length2())
      {
        return 0.0;
      }
      return 0.0;
    }
    /// X1,Y1からX2,Y2へのベクトルのなす角での角度を求める
    /// 第３、第４ベクトルとはなす角を求める
    internal static double GetLineAngle(XYZ start1, XYZ end1, XYZ start2, XYZ end2)
    {
      // Only X and Y are passed, so the angle is measured in plan and any Z difference is ignored.
      return GarroLor.CoordTool.LineLineDegree(start1.X, start1.Y, end1.X, end1.Y, start2.X, start2.Y, end2.X, end2.Y);
    }
    internal static bool FindRolledSteel(double height, double width, double thickness, out double resultA, out double resultB)
    {
      resultA = 0d;
      resultB = 0d;
      // Both results stay 0 unless the table search fills them; the boolean comes directly from
      // the search.
      return GarroLor.SetDataClass.SearchSteelTableRolL(height, width, thickness, ref resultA, ref resultB, false);
    }
    internal static bool FindChannelSteel(double height, double width, double webThickness, double flangeThickness, out double resultA, out double resultB)
    {
      resultA = 0d;
      resultB = 0d;
      return GarroLor.SetDataClass.SearchSteelTableRolC(height, width, webThickness, flangeThickness, ref resultA, ref resultB, false);
    }
    /// 梁,基礎梁を 名称で返す
    internal static string GetOrientationLabel(int kind)
    {
      // Only kind 1 gets the second label; every other value, including 0 and negatives, gets the
      // first.
      if (kind != 1)
      {
        return StringTable.ReadTextAt9234Length2();
      }
      return StringTable.ReadTextAt372Length4();
    }

    /// Polygonの固定条件を踏まえてXYZを求める
    internal static void GetPinPoints(GarroLor.FileFormat.Polygon3DArrayxStructure polygon, DalraVik.EnumPinFix startPinFix, DalraVik.EnumPinFix endPinFix, DalraVik.EnumKind kind, out XYZ startPoint, out XYZ endPoint, bool useRawPoints = false)
    {
      // With useRawPoints the polygon's own end points are returned without looking at connected
      // members.
      if (useRawPoints)
      {
        // Polygonの始点座標と終点座標を求める
        polygon.GetSinPoints(out startPoint, out endPoint);
        return;
      }

      XYZ rawStart;
      XYZ rawEnd;

      polygon.GetSinPoints(out rawStart, out rawEnd);
      // Index 1 selects the start end and 2 the end end, both based on the same raw segment.
      startPoint = GetPinPoint(polygon, startPinFix, 1, kind, rawStart, rawEnd);
      endPoint = GetPinPoint(polygon, endPinFix, 2, kind, rawStart, rawEnd);
    }
    private static XYZ GetPinPoint(GarroLor.FileFormat.Polygon3DArrayxStructure polygon, DalraVik.EnumPinFix pinFix, int bui, DalraVik.EnumKind enumKind, XYZ start, XYZ end)
    {
      // This raw end point is the fallback when no matching connected member is found.
      XYZ result = ((bui == 1) ? start : end);

      // 接続部材との交点から端点の座標を算出する
      System.Collections.Generic.List<GarroLor.FileFormat.Polygon3DArrayxStructure> connected = polygon.Connect.Remove0().Where(x => x.PartIndex == bui).Select(x => GarroLor.JobData.PolygonArray[x.ConnectHaiRec]).ToList();
      // Connections are mapped by GUID to frame members; members not found in FrameBuilder.Members
      // or of a different kind are dropped, and only the first remaining one is used.
      System.Collections.Generic.List<FrameBuilder.FrameMember> firstMembers = connected.Where(x => x.HaiFile == StringTable.б() || x.HaiFile == StringTable.в()).ToList().Select(x => FrameBuilder.Members.Find(member => member.Guid == x.GUID)).Where(x => x != null).ToList().Where(x => x.Kind == enumKind).ToList();
      System.Collections.Generic.List<FrameBuilder.FrameMember> secondMembers;
      if (firstMembers.Any())
      {
        FrameBuilder.FrameMember member = firstMembers[0];
        // The end point becomes the intersection of the connected member's base line with this
        // member's segment.
        GeometryUtils.IntersectSegmentsWithPoints(member.Ends[0].BasePoint, member.Ends[1].BasePoint, start, end, out _, out _, out _, out _, out _, out XYZ inter, true);
        return inter;
      }
      // The second HaiFile group is tried only when the first group yields no matching member.
      secondMembers = connected.Where(x => x.HaiFile == StringTable.Я() || x.HaiFile == StringTable.а()).ToList().Select(x => FrameBuilder.Members.Find(member => member.Guid == x.GUID)).Where(x => x != null).ToList().Where(x => x.Kind == enumKind).ToList();
      if (secondMembers.Any())
      {
        FrameBuilder.FrameMember member2 = secondMembers[0];
        GeometryUtils.IntersectSegmentsWithPoints(member2.Ends[0].BasePoint, member2.Ends[1].BasePoint, start, end, out _, out _, out _, out _, out _, out XYZ inter2, true);
        return inter2;
      }

      return result;
    }


  }
}
