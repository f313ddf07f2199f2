// frmMain.cs imports RadarSoft.WinForms.Grid.Enums but uses none of its types; the RadarSoft
// stand-in (stubs/RadarSoft) keeps its enums in RadarSoft.Common, so this declares the namespace
// (empty) for the using directive to resolve.
namespace RadarSoft.WinForms.Grid.Enums
{
}
