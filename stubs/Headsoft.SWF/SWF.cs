// Stand-in for the flash player: plays nothing.
namespace Headsoft
{
}
