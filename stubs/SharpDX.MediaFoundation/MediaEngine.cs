// Stand-in for the Media Foundation media engine: opens files, decodes no frames (zero size).
namespace SharpDX.MediaFoundation
{
}
