#!/bin/sh
# Builds the stand-in for the Windows DLL calls (see winapi.c) into stubs/native/out/libwinapi.so.
set -e
cd "$(dirname "$0")"
mkdir -p out
cc -shared -fPIC -O2 -Wall -o out/libwinapi.so winapi.c -l:libodbcinst.so.2
