#!/bin/sh
# Builds the stand-in for the Windows graphics host (see the README): libgraphicshost.so, which
# Xceed.Chart.GraphicsGL.dll.config maps gdi32, user32 and the wgl* entries to, and which must
# lie beside that assembly. Needs gcc, libegl-dev, libgl-dev, libfreetype-dev, libfontconfig-dev
# and libgdiplus. Usage: build.sh [output folder, by default this one]
set -e
cd "$(dirname "$0")"
out=${1:-.}
mkdir -p "$out"
gcc -shared -fPIC -O2 -Wall -I/usr/include/freetype2 -o "$out/libgraphicshost.so" graphicshost.c \
	-lEGL -lGL -lfreetype -lfontconfig /usr/lib/libgdiplus.so
