/*
 * Declares an internal class that has no fields, methods or other members.
 */
using System.Drawing.Imaging;

internal class ListviewOperation
{}
