// Stand-in for the DirectShow filter graph: renders nothing; keeps the graph's state.
namespace DirectShowLib
{
}
