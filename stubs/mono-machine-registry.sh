#!/bin/sh
# Stand-in for the Windows host: there the registry key HKLM\Software\Microsoft always exists, and
# MRLicense.Check_shareware opens it. Mono's machine registry (MONO_REGISTRY_PATH, else
# /etc/mono/registry) starts without it. This creates that key alone when it is missing, as Mono
# stores keys: one lower-case folder a key. It never writes, changes or removes a value, so the
# trial runs as the code says.
mkdir -p "${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/microsoft"
