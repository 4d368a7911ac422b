// Stand-in for the TinyPNG image compression service, used because that server can't be had here.
// POST /shrink (HTTP Basic auth, user "api") takes a PNG or JPEG, really makes it smaller with
// SixLabors.ImageSharp (PNG: 256-colour palette at the highest compression; JPEG: quality 75),
// answers 201 with the result's address in the Location header, and serves the result there.
//   dotnet run -- [port, default 18090]
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Text;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using SixLabors.ImageSharp;
using SixLabors.ImageSharp.Formats;
using SixLabors.ImageSharp.Formats.Jpeg;
using SixLabors.ImageSharp.Formats.Png;
using SixLabors.ImageSharp.Processing.Processors.Quantization;

int puerto = args.Length > 0 ? int.Parse(args[0]) : 18090;
ConcurrentDictionary<string, (byte[] Datos, string Tipo)> resultados = new ConcurrentDictionary<string, (byte[], string)>();
WebApplication app = WebApplication.CreateBuilder().Build();

app.MapPost("/shrink", async (HttpContext contexto) =>
{
    if (!Autorizado(contexto.Request.Headers.Authorization.ToString()))
        return Results.Json(new { error = "Unauthorized", message = "Credentials are invalid." }, statusCode: 401);
    MemoryStream entrada = new MemoryStream();
    await contexto.Request.Body.CopyToAsync(entrada);
    byte[] original = entrada.ToArray();
    Image imagen;
    IImageFormat formato;
    try
    {
        imagen = Image.Load(original, out formato);
    }
    catch (Exception ex) when (ex is UnknownImageFormatException || ex is InvalidImageContentException)
    {
        return Results.Json(new { error = "Unsupported media type", message = "File type is not supported." }, statusCode: 415);
    }
    MemoryStream salida = new MemoryStream();
    using (imagen)
    {
        if (formato is PngFormat)
            imagen.SaveAsPng(salida, new PngEncoder { ColorType = PngColorType.Palette, Quantizer = new WuQuantizer(), CompressionLevel = PngCompressionLevel.BestCompression });
        else if (formato is JpegFormat)
            imagen.SaveAsJpeg(salida, new JpegEncoder { Quality = 75 });
        else
            return Results.Json(new { error = "Unsupported media type", message = "File type is not supported." }, statusCode: 415);
    }
    byte[] comprimido = salida.Length < original.Length ? salida.ToArray() : original;
    string id = Guid.NewGuid().ToString("N");
    resultados[id] = (comprimido, formato.DefaultMimeType);
    string url = "http://127.0.0.1:" + puerto + "/output/" + id;
    contexto.Response.Headers.Location = url;
    // Unlike the real service, the output object here gives no width or height for the compressed
    // image.
    return Results.Json(new
    {
        input = new { size = original.Length, type = formato.DefaultMimeType },
        output = new { size = comprimido.Length, type = formato.DefaultMimeType, ratio = Math.Round((double)comprimido.Length / original.Length, 4), url }
    }, statusCode: 201);
});

app.MapGet("/output/{id}", (string id) =>
    resultados.TryGetValue(id, out var r) ? Results.File(r.Datos, r.Tipo) : Results.NotFound());

app.Run("http://127.0.0.1:" + puerto);

static bool Autorizado(string cabecera)
{
    if (!cabecera.StartsWith("Basic ", StringComparison.Ordinal)) return false;
    try
    {
        string credenciales = Encoding.UTF8.GetString(Convert.FromBase64String(cabecera.Substring(6)));
        // Any non-empty password after "api:" is accepted here, whereas the real service checks it
        // as an API key and answers 401 when the key is not valid.
        return credenciales.StartsWith("api:", StringComparison.Ordinal) && credenciales.Length > 4;
    }
    catch (FormatException)
    {
        return false;
    }
}
