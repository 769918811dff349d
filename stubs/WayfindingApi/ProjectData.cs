// Stand-in for the wayfinding web service: the project data it serves, read from project.json.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WayfindingApi
{
  public class Floor
  {
    public int FloorNumber;
    /// <summary>
    /// A PNG file, relative to the data file. Its pixel size is the floor's size on the map.
    /// </summary>
    public string Image;
    /// <summary>
    /// Where the lift between floors stands on this floor, in pixels of its image.
    /// </summary>
    public double LiftX;
    public double LiftY;

    [JsonIgnore] public string ImagePath;
    [JsonIgnore] public int Width;
    [JsonIgnore] public int Height;
    /// <summary>
    /// Where this floor starts in the stacked maps, top floor first.
    /// </summary>
    [JsonIgnore] public int YOffset;
  }

  public class Project
  {
    public string Key;
    public string Name;
    public double MetresPerPixel = 0.1;
    public List<Floor> Floors = new List<Floor>();
    /// <summary>
    /// Group name to destinations, each with the fields of the kiosk's DestinationInfo and a plain
    /// text Description.
    /// </summary>
    public Dictionary<string, List<JObject>> Groups = new Dictionary<string, List<JObject>>();
    public Dictionary<string, List<JObject>> Other = new Dictionary<string, List<JObject>>();

    public Floor FindFloor(int floorNumber)
    {
      return Floors.FirstOrDefault(f => f.FloorNumber == floorNumber);
    }
  }

  public class ProjectData
  {
    public List<Project> Projects = new List<Project>();

    /// <summary>
    /// Reads the data file and each floor image's size, and stacks the floors top first.
    /// </summary>
    public static ProjectData Load(string fileName)
    {
      var data = JsonConvert.DeserializeObject<ProjectData>(File.ReadAllText(fileName));
      var folder = Path.GetDirectoryName(Path.GetFullPath(fileName));
      foreach (var project in data.Projects)
      {
        var offset = 0;
        foreach (var floor in project.Floors.OrderByDescending(f => f.FloorNumber))
        {
          floor.ImagePath = Path.Combine(folder, floor.Image);
          ReadPngSize(floor.ImagePath, out floor.Width, out floor.Height);
          floor.YOffset = offset;
          offset += floor.Height;
        }
      }
      return data;
    }

    public Project Find(string key)
    {
      return Projects.FirstOrDefault(p => p.Key == key);
    }

    /// <summary>
    /// Width and height stand in the PNG header's first chunk, as big-endian integers at bytes 16
    /// and 20.
    /// </summary>
    private static void ReadPngSize(string fileName, out int width, out int height)
    {
      var header = new byte[24];
      using (var stream = File.OpenRead(fileName))
        stream.Read(header, 0, header.Length);
      width = (header[16] << 24) | (header[17] << 16) | (header[18] << 8) | header[19];
      height = (header[20] << 24) | (header[21] << 16) | (header[22] << 8) | header[23];
    }
  }
}
