#!/usr/bin/env bash
# Builds the stand-ins for the Windows DLLs into stubs/lib, for Mono to find through LD_LIBRARY_PATH.
set -e
cd "$(dirname "$0")"
mkdir -p lib
gcc -shared -fPIC -O2 -o lib/libKernel32.so kernel32.c
cp lib/libKernel32.so lib/libkernel32.so
gcc -shared -fPIC -O2 -o lib/libwinmm.so winmm.c
