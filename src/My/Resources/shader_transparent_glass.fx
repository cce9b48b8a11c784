// Placeholder effect: the SlimDX stand-in neither reads nor compiles effects; each runs one pass that draws nothing.
technique Placeholder { pass P0 { } }
