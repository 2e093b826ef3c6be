' Stand-in: see README.
