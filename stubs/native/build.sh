#!/bin/sh
# Builds the native stand-ins (see the top of each .c file) beside their sources; the csproj of
# 002_IntegrationSupportDotNet/src copies them, with its dllmap config, beside the assemblies.
set -e
cd "$(dirname "$0")"
gcc -O2 -Wall -shared -fPIC -o libkernel32.so kernel32.c -ldl
gcc -O2 -Wall -shared -fPIC -o libIntegrationSupport.so IntegrationSupport.c -lcrypto
