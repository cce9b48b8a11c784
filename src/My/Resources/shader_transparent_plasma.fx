// Placeholder effect: the SlimDX stand-in does not compile effects; it keeps the bytes and runs one pass.
technique Placeholder { pass P0 { } }
