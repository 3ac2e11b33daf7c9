// Stand-in for the Direct3D 9 renderer: no drawing; keeps sizes and states.
namespace SharpDX.Direct3D9
{
}
