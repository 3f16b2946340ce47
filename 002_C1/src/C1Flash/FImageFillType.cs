namespace C1.C1Flash
{
    /// <summary>
    /// How an image fills a shape: stretched over the shape's box and clipped to it, or tiled at
    /// 20 twips a pixel.
    /// </summary>
    public enum FImageFillType
    {
        Clip,
        Tile
    }
}
