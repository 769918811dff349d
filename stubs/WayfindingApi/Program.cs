// Stand-in for the wayfinding SOAP web service, which can't be had: a console server on 127.0.0.1
// that answers the SOAP 1.1 operations the kiosk calls (document/literal, the operation named by
// SOAPAction) and serves the floor images.
//   WayfindingApi.exe [port] [data file]     defaults: 8731 and project.json beside the program
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace WayfindingApi
{
  internal static class Program
  {
    private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
    private static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";
    /// <summary>
    /// The namespace of the service's operations; GetPath and the types it returns use the other.
    /// </summary>
    private static readonly XNamespace Api = "http://api.synoria.com";
    private static readonly XNamespace Types = "http://api.routeguide.example";

    private static void Main(string[] args)
    {
      var port = args.Length > 0 ? int.Parse(args[0]) : 8731;
      var dataFile = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "project.json");
      var service = new WayfindingService(ProjectData.Load(dataFile));

      var listener = new HttpListener();
      listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
      listener.Start();
      Console.WriteLine("Wayfinding service stand-in on http://127.0.0.1:" + port + "/");
      while (true)
      {
        var context = listener.GetContext();
        try
        {
          if (context.Request.HttpMethod == "GET")
            ServeImage(service, context);
          else
            ServeSoap(service, context);
        }
        catch (Exception ex)
        {
          Console.WriteLine(ex);
        }
        finally
        {
          context.Response.Close();
        }
      }
    }

    /// <summary>
    /// GET /maps/&lt;key&gt;/&lt;floor&gt;.png
    /// </summary>
    private static void ServeImage(WayfindingService service, HttpListenerContext context)
    {
      var segments = context.Request.Url.AbsolutePath.Trim('/').Split('/');
      int floorNumber;
      var floor = segments.Length == 3 && segments[0] == "maps" && int.TryParse(Path.GetFileNameWithoutExtension(segments[2]), out floorNumber)
                    ? service.GetFloorImage(Uri.UnescapeDataString(segments[1]), floorNumber)
                    : null;
      if (floor == null)
      {
        context.Response.StatusCode = 404;
        return;
      }
      var bytes = File.ReadAllBytes(floor.ImagePath);
      context.Response.ContentType = "image/png";
      context.Response.OutputStream.Write(bytes, 0, bytes.Length);
    }

    private static void ServeSoap(WayfindingService service, HttpListenerContext context)
    {
      var action = (context.Request.Headers["SOAPAction"] ?? "").Trim('"');
      var operation = action.Substring(action.LastIndexOf('/') + 1);
      XElement request;
      using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
        request = XDocument.Load(reader).Root.Element(Soap + "Body").Elements().First();
      Console.WriteLine(operation);

      XElement response;
      try
      {
        response = Answer(service, operation, request);
      }
      catch (ServiceFault fault)
      {
        context.Response.StatusCode = 500;
        response = new XElement(Soap + "Fault",
                                new XElement("faultcode", "soap:Server"),
                                new XElement("faultstring", fault.Message));
      }
      var envelope = new XElement(Soap + "Envelope",
                                  new XAttribute(XNamespace.Xmlns + "soap", Soap),
                                  new XAttribute(XNamespace.Xmlns + "xsi", Xsi),
                                  new XElement(Soap + "Body", response));
      var body = Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting));
      context.Response.ContentType = "text/xml; charset=utf-8";
      context.Response.OutputStream.Write(body, 0, body.Length);
    }

    private static string Arg(XElement request, string name)
    {
      var element = request.Elements().FirstOrDefault(e => e.Name.LocalName == name);
      return element == null ? "" : element.Value;
    }

    private static XElement Answer(WayfindingService service, string operation, XElement request)
    {
      var key = Arg(request, "ProjectUniqueId");
      switch (operation)
      {
        case "ConnectionTest":
          return Result(operation, "true");
        case "GetProjectNameFromUniqueID":
          return Result(operation, service.GetProjectNameFromUniqueID(key));
        case "GetProjectOwnerStatus":
          return Result(operation, service.GetProjectOwnerStatus(key));
        case "GetGroupedDestinationsAndPoi":
          return Result(operation, service.GetGroupedDestinationsAndPoi(key));
        case "GetMapImageUrls":
          return Result(operation, service.GetMapImageUrls(key));
        case "GetPath":
          return GetPath(service, request, key);
        default:
          throw new ServiceFault("Unknown operation " + operation);
      }
    }

    private static XElement Result(string operation, string value)
    {
      return new XElement(Api + (operation + "Response"), new XElement(Api + (operation + "Result"), value));
    }

    /// <summary>
    /// The result is an array of objects, each with its type named in xsi:type: one Directions,
    /// then one FloorPathInfo per floor walked, as XmlSerializer writes an object array.
    /// </summary>
    private static XElement GetPath(WayfindingService service, XElement request, string key)
    {
      int startFloor, endFloor;
      if (!int.TryParse(Arg(request, "StartFloor"), out startFloor) || !int.TryParse(Arg(request, "EndFloor"), out endFloor))
        throw new ServiceFault("Path Not Found");
      string directions;
      List<FloorPath> paths;
      service.GetPath(key, startFloor, Arg(request, "StartLocation"), endFloor, Arg(request, "EndLocation"),
                      Arg(request, "DoReturnOffsetNodes") == "true", out directions, out paths);

      var items = new List<XElement>
      {
        new XElement(Types + "anyType", new XAttribute(Xsi + "type", "Directions"),
                     new XElement(Types + "Text", directions),
                     new XElement(Types + "isSingleElevatorPathUsed", "false"))
      };
      items.AddRange(paths.Select(p => new XElement(Types + "anyType", new XAttribute(Xsi + "type", "FloorPathInfo"),
                                                    new XElement(Types + "FloorNumber", p.FloorNumber),
                                                    new XElement(Types + "PathNodes", p.Nodes.Select(n => new XElement(Types + "string", n))))));
      return new XElement(Types + "GetPathResponse", new XAttribute("xmlns", Types.NamespaceName), new XElement(Types + "GetPathResult", items));
    }
  }
}
