#!/bin/sh
# Builds libwinapi.so, the stand-in for the Windows DLLs (see winapi.c), next to this script.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o libwinapi.so winapi.c
