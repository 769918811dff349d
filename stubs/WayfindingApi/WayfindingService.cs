// Stand-in for the wayfinding web service: the operations the kiosk calls, worked out from the
// project data. A failure is thrown as ServiceFault and answered as a SOAP fault.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WayfindingApi
{
  public class ServiceFault : Exception
  {
    public ServiceFault(string message) : base(message) { }
  }

  /// <summary>
  /// A route on one floor: its floor number and its nodes as "x,y".
  /// </summary>
  public class FloorPath
  {
    public int FloorNumber;
    public List<string> Nodes = new List<string>();
  }

  public class WayfindingService
  {
    private readonly ProjectData m_data;

    public WayfindingService(ProjectData data)
    {
      m_data = data;
    }

    public string GetProjectNameFromUniqueID(string key)
    {
      var project = m_data.Find(key);
      return project == null ? "" : project.Name;
    }

    /// <summary>
    /// The account's billing status: no account here has paid, so it is always Trial.
    /// </summary>
    public string GetProjectOwnerStatus(string key)
    {
      return JsonConvert.SerializeObject(new
      {
        IsTrial = "True",
        HasTrialEnded = "False",
        IsCcValid = "False",
        IsFreeUser = "False",
        AccountType = 0,
      });
    }

    /// <summary>
    /// {"Destinations":{"Groups":{name:[…]},"Other":{name:[…]}}}, each description in Base64.
    /// </summary>
    public string GetGroupedDestinationsAndPoi(string key)
    {
      var project = RequireProject(key);
      var destinations = new JObject(new JProperty("Groups", EncodeGroups(project.Groups)),
                                     new JProperty("Other", EncodeGroups(project.Other)));
      return new JObject(new JProperty("Destinations", destinations)).ToString(Formatting.None);
    }

    private static JObject EncodeGroups(Dictionary<string, List<JObject>> groups)
    {
      var result = new JObject();
      foreach (var group in groups)
      {
        var list = new JArray();
        foreach (var destination in group.Value)
        {
          var copy = (JObject)destination.DeepClone();
          var description = (string)copy["Description"] ?? "";
          copy["Description"] = Convert.ToBase64String(Encoding.UTF8.GetBytes(description));
          list.Add(copy);
        }
        result.Add(group.Key, list);
      }
      return result;
    }

    /// <summary>
    /// One entry per floor; each Url is the path on which this server serves that floor's image.
    /// </summary>
    public string GetMapImageUrls(string key)
    {
      var project = RequireProject(key);
      return JsonConvert.SerializeObject(project.Floors.Select(f => new
      {
        MapType = "Floor",
        BuildingId = 0,
        FloorNumber = f.FloorNumber,
        Url = "/maps/" + Uri.EscapeDataString(project.Key) + "/" + f.FloorNumber + ".png",
      }));
    }

    public Floor GetFloorImage(string key, int floorNumber)
    {
      var project = m_data.Find(key);
      return project == null ? null : project.FindFloor(floorNumber);
    }

    /// <summary>
    /// On one floor the route runs straight from start to end; across floors it runs to the lift,
    /// and from the lift on the end floor. With offsetNodes each y is moved by its floor's place in
    /// the stacked maps. The directions are the steps of the route, separated by ";".
    /// </summary>
    public void GetPath(string key, int startFloor, string startLocation, int endFloor, string endLocation,
                        bool offsetNodes, out string directions, out List<FloorPath> paths)
    {
      var project = RequireProject(key);
      var from = project.FindFloor(startFloor);
      var to = project.FindFloor(endFloor);
      double sx, sy, ex, ey;
      if (from == null || to == null || !TryParsePoint(startLocation, out sx, out sy) || !TryParsePoint(endLocation, out ex, out ey))
        throw new ServiceFault("Path Not Found");

      var steps = new List<string> { "Start at your location on floor " + startFloor };
      paths = new List<FloorPath>();
      if (from == to)
      {
        paths.Add(MakePath(from, offsetNodes, sx, sy, ex, ey));
        steps.Add("Walk about " + Metres(project, sx, sy, ex, ey) + " m to your destination");
      }
      else
      {
        paths.Add(MakePath(from, offsetNodes, sx, sy, from.LiftX, from.LiftY));
        paths.Add(MakePath(to, offsetNodes, to.LiftX, to.LiftY, ex, ey));
        steps.Add("Walk about " + Metres(project, sx, sy, from.LiftX, from.LiftY) + " m to the elevator");
        steps.Add("Take the elevator " + (endFloor > startFloor ? "up" : "down") + " to floor " + endFloor);
        steps.Add("Walk about " + Metres(project, to.LiftX, to.LiftY, ex, ey) + " m to your destination");
      }
      directions = string.Join(";", steps);
    }

    private static FloorPath MakePath(Floor floor, bool offsetNodes, params double[] xy)
    {
      var path = new FloorPath { FloorNumber = floor.FloorNumber };
      var offset = offsetNodes ? floor.YOffset : 0;
      for (var i = 0; i < xy.Length; i += 2)
        path.Nodes.Add(Format(xy[i]) + "," + Format(xy[i + 1] + offset));
      return path;
    }

    private static string Metres(Project project, double x1, double y1, double x2, double y2)
    {
      var pixels = Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1));
      return Math.Round(pixels * project.MetresPerPixel).ToString(CultureInfo.InvariantCulture);
    }

    private static string Format(double value)
    {
      return value.ToString("0.##", CultureInfo.InvariantCulture);
    }

    private static bool TryParsePoint(string text, out double x, out double y)
    {
      x = y = 0;
      var parts = (text ?? "").Split(',');
      return parts.Length == 2
             && double.TryParse(parts[0], NumberStyles.Float, CultureInfo.InvariantCulture, out x)
             && double.TryParse(parts[1], NumberStyles.Float, CultureInfo.InvariantCulture, out y);
    }

    private Project RequireProject(string key)
    {
      var project = m_data.Find(key);
      if (project == null)
        throw new ServiceFault("Server was unable to process request. ---> failed to load project data for this project key.");
      return project;
    }
  }
}
